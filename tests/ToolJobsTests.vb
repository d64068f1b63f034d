Imports System.Reflection

''' <summary>
''' The jobs started from the main window's Tools and Help menus, the hidden test dialog and the
''' error report. Help contents (Mono's Help.ShowHelp does nothing) and the web links (they open a
''' browser) are not tested.
''' </summary>
Public Class ToolJobsTests
    Inherits UiJobTestBase

    ''' <summary>Runs steps with a main window that is built but not shown, then disposes it.</summary>
    Private Shared Sub WithWorkspace(ByVal steps As Action(Of FormWorkspace))
        Dim workspace As New FormWorkspace
        Try
            steps(workspace)
        Finally
            workspace.Dispose()
        End Try
    End Sub

    ''' <summary>A word added in the Bad Word Filter is caught in a generated worksheet.</summary>
    <Fact>
    Public Sub BadWordFilterCatchesAnAddedWordAfterGenerating()
        ' Copies the global bad-word list into a separate List. The Finally block clears the
        ' stored collection and refills it from this copy, so the "zz" added by the test does not
        ' outlast it.
        Dim saved As List(Of BadWord) = MySettings.AppSettings.BadWordlist.Cast(Of BadWord).ToList
        Try
            Dim seen As List(Of String) = RunJob(
                Sub()
                    ' Opening the filter through the menu lets the FormBadWordOptions handler
                    ' below add "zz" and press OK. This stores the word before any worksheet is
                    ' built.
                    WithWorkspace(Sub(workspace) workspace.ToolStripMenuItemBadWordFilter.PerformClick())
                    ' Every jumble of "zzzy" keeps two z's side by side.
                    Dim activity As New JumblesActivity
                    activity.SetPrinterAndPageSettings()
                    activity.GenerateOriginal()
                    For index As Integer = 0 To 2
                        Dim item As New BaseWordItem
                        ' Index 0 holds "zzzy", the only one of the three words that contains
                        ' "zz". That makes it the word the filter is expected to flag once the
                        ' worksheet is built.
                        item.Index = index : item.Word = {"zzzy", "kettle", "apple"}(index) : item.Clue = String.Empty
                        item.Selected = True : item.Filtered = True
                        activity.ActivityWordlist.Add(item)
                    Next
                    ' Builds the worksheet from the three words. The message containing "found in
                    ' activity" is expected to appear then, and it is answered with OK.
                    activity.Regenerate()
                End Sub,
                Use(Of FormBadWordOptions)(Function(filter)
                                               filter.TextBoxAdd.Text = "zz"
                                               filter.ButtonAdd.PerformClick()
                                               ' OK is what stores the added word. The assertion
                                               ' after RunJob reads the result through
                                               ' Utilities.IsBadWord.
                                               Return Click(filter.ButtonOk)
                                           End Function),
                Answer("found in activity", DialogResult.OK))
            ' The list never receives "fizzy" itself, only "zz". The assertion therefore holds
            ' only if IsBadWord matches a stored word inside a longer one.
            Assert.True(Utilities.IsBadWord("fizzy"))
        Finally
            MySettings.AppSettings.BadWordlist.Clear()
            saved.ForEach(Sub(word) MySettings.AppSettings.BadWordlist.Add(word))
        End Try
    End Sub

    ''' <summary>Bad Word Filter: Cancel after a change asks first; No keeps the dialog, Yes drops the change.</summary>
    <Fact>
    Public Sub BadWordFilterCancelAsksBeforeDroppingChanges()
        ' The count taken before the dialog opens must be unchanged once Yes has dropped the
        ' pending addition.
        Dim before As Integer = MySettings.AppSettings.BadWordlist.Count
        Dim stillOpen As Boolean
        RunJob(Sub() WithWorkspace(Sub(workspace) workspace.ToolStripMenuItemBadWordFilter.PerformClick()),
               Use(Of FormBadWordOptions)(Function(filter)
                                              filter.TextBoxAdd.Text = "qqq"
                                              filter.ButtonAdd.PerformClick()
                                              ' The two Cancel clicks are posted, so they run
                                              ' after this handler returns, inside the dialog's
                                              ' own message loop. The first Cancel meets the "All
                                              ' changes will be lost" question answered No, which
                                              ' should leave the dialog visible; stillOpen records
                                              ' that. The second Cancel meets the Yes answer and
                                              ' closes the dialog.
                                              filter.BeginInvoke(New MethodInvoker(
                                                  Sub()
                                                      filter.ButtonCancel.PerformClick()
                                                      stillOpen = filter.Visible
                                                      filter.ButtonCancel.PerformClick()
                                                  End Sub))
                                              ' Nothing is clicked here; the posted clicks above
                                              ' do the closing.
                                              Return True
                                          End Function),
               Answer("All changes will be lost", DialogResult.No),
               Answer("All changes will be lost", DialogResult.Yes))
        Assert.True(stillOpen)
        ' An unchanged count and an unknown "qqq" together show that Yes discarded the addition
        ' rather than saving it.
        Assert.Equal(before, MySettings.AppSettings.BadWordlist.Count)
        Assert.False(Utilities.IsBadWord("qqq"))
    End Sub

    ''' <summary>Tools ▸ Calendar shows a month calendar on today's date.</summary>
    <Fact>
    Public Sub CalendarShowsToday()
        Dim shown As Date
        RunJob(Sub() WithWorkspace(Sub(workspace) workspace.ToolStripMenuItemCalendar.PerformClick()),
               Use(Of FormCalendar)(Function(calendar)
                                        ' The selection is read before Close, while the calendar
                                        ' control still exists.
                                        shown = calendar.MonthCalendar1.SelectionStart
                                        Return Click(calendar.ButtonClose)
                                    End Function))
        ' Only the day is compared, because .Date drops any time part of the selection.
        Assert.Equal(Date.Today, shown.Date)
    End Sub

    ''' <summary>Preferences stores the Start Page choice and a custom alphabet.</summary>
    <Fact>
    Public Sub PreferencesStoreStartPageAndCustomAlphabet()
        ' The dialog writes its values to this same settings object, so the assertions after
        ' RunJob read what it stored.
        Dim settings As ApplicationSettings = MySettings.AppSettings
        ' Start Page and the three alphabet values are kept here and written back in Finally. This
        ' stops the test's changes from reaching later tests.
        Dim startPage As Boolean = settings.StartPage, name As String = settings.AlphabetName
        Dim alphabet As String = settings.Alphabet, custom As String = settings.CustomAlphabet
        Try
            RunJob(Sub() WithWorkspace(Sub(workspace) workspace.ToolStripMenuItemPreferences.PerformClick()),
                   Use(Of FormOptions)(Function(options)
                                           ' Inverting the current value makes the assertion prove
                                           ' a change, whatever Start Page held before.
                                           options.CheckBoxStartPage.Checked = Not startPage
                                           options.ComboBoxAlphabet.SelectedIndex = 1
                                           options.TextBoxAlphabet.Text = "aeiou"
                                           Return Click(options.ButtonOk)
                                       End Function))
            ' Both Alphabet and CustomAlphabet must take the typed letters after OK.
            Assert.Equal(Not startPage, settings.StartPage)
            Assert.Equal("aeiou", settings.Alphabet)
            Assert.Equal("aeiou", settings.CustomAlphabet)
        Finally
            settings.StartPage = startPage : settings.AlphabetName = name
            settings.Alphabet = alphabet : settings.CustomAlphabet = custom
        End Try
    End Sub

    ''' <summary>Preferences: OK with an empty letter set warns and keeps the dialog open.</summary>
    <Fact>
    Public Sub PreferencesRefuseAnEmptyAlphabet()
        Dim alphabet As String = MySettings.AppSettings.Alphabet
        Dim stillOpen As Boolean
        RunJob(Sub() WithWorkspace(Sub(workspace) workspace.ToolStripMenuItemPreferences.PerformClick()),
               Use(Of FormOptions)(Function(options)
                                       options.ComboBoxAlphabet.SelectedIndex = 2
                                       ' Two spaces stand for a letter set with nothing in it.
                                       options.TextBoxAlphabet.Text = "  "
                                       ' The clicks are posted, so OK runs inside the dialog's
                                       ' loop. The "Please enter the letters" warning is answered
                                       ' OK. stillOpen then records whether the dialog survived,
                                       ' and Cancel closes it.
                                       options.BeginInvoke(New MethodInvoker(
                                           Sub()
                                               options.ButtonOk.PerformClick()
                                               stillOpen = options.Visible
                                               options.ButtonCancel.PerformClick()
                                           End Sub))
                                       Return True
                                   End Function),
               Answer("Please enter the letters", DialogResult.OK))
        Assert.True(stillOpen)
        ' A refused OK must leave the stored alphabet as it was.
        Assert.Equal(alphabet, MySettings.AppSettings.Alphabet)
    End Sub

    ''' <summary>Help ▸ About names the product, version and about text.</summary>
    <Fact>
    Public Sub AboutShowsProductVersionAndText()
        Dim version As String = Nothing, about As String = Nothing
        RunJob(Sub() WithWorkspace(Sub(workspace) workspace.ToolStripMenuItemAbout.PerformClick()),
               Use(Of FormAbout)(Function(form)
                                     version = form.LabelVersion.Text
                                     about = form.TextBoxAbout.Text
                                     Return Click(form.ButtonOk)
                                 End Function))
        ' The label must start with "Version" followed by at least two dot-separated numbers.
        Assert.Matches("^Version \d+\.\d+", version)
        ' No "+" may appear, so a version carrying a "+" suffix is not displayed.
        Assert.DoesNotContain("+", version)
        Assert.False(String.IsNullOrWhiteSpace(about))
    End Sub

    ''' <summary>Ctrl+Shift+Alt+F9 opens the test dialog; its batch loads the word list activities and saves each.</summary>
    <Fact>
    Public Sub TestDialogBatchLoadsAndSavesActivities()
        ' The batch saves into this folder, and the final count looks only at the .vws files in
        ' it.
        Dim folder As String = Directory.CreateDirectory(TempFile("")).FullName
        ' The global Light flag is turned on for the batch and put back in Finally.
        Dim light As Boolean = MyGlobalVariables.Light
        MyGlobalVariables.Light = True
        Try
            RunJob(Sub()
                       Dim workspace As New FormWorkspace
                       Try
                           ' Unlike WithWorkspace, this window is shown, and pending messages are
                           ' pumped before the key handler runs.
                           workspace.Show()
                           Application.DoEvents()
                           ' Calls the form's key handler by name, with the window as sender. F9
                           ' is OR-ed with the Control, Shift and Alt flags into one Keys value.
                           CallPrivate(workspace, "FormWorkspaceKeyDown", workspace, New KeyEventArgs(Keys.F9 Or Keys.Control Or Keys.Shift Or Keys.Alt))
                       Finally
                           workspace.Dispose()
                       End Try
                   End Sub,
                   Use(Of FormTesting)(Function(test)
                                           test.CheckBoxLoadWordlist.Checked = True
                                           test.CheckBoxSave.Checked = True
                                           test.CheckBoxCloseNoPrompt.Checked = True
                                           ' Sends the batch's saved files to the test folder
                                           ' instead of the default location.
                                           test.SaveFolder = folder
                                           Return Click(test.ButtonOk)
                                       End Function))
            ' The batch is expected to leave exactly two worksheet files, one for each activity it
            ' loads and saves.
            Assert.Equal(2, Directory.GetFiles(folder, "*.vws").Length)
        Finally
            MyGlobalVariables.Light = light
        End Try
    End Sub

    ''' <summary>An unexpected error (with its inner error) opens the report, its stack from the frame that threw; Send records it through the FogBugz client.</summary>
    <Fact>
    Public Sub ErrorReportSendsTheReport()
        ' The folder under ApplicationData where the error report client writes each report it
        ' sends.
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "FogBugz", "BugReports")
        ' Going back one second leaves room for file times rounded down. Reports written at or
        ' after this moment count as this test's.
        Dim started As DateTime = DateTime.Now.AddSeconds(-1)
        RunJob(Sub()
                   Try
                       ' Throwing and catching gives the exception a real stack trace whose top
                       ' frame is this test method. The IOException checks that inner errors reach
                       ' the report.
                       Throw New InvalidOperationException("t2 test failure 4711", New IOException("inner cause 4712"))
                   Catch ex As InvalidOperationException
                       ' Handle opens FormExceptions, which the handler below fills in and sends.
                       Exceptions.Handle(ex)
                   End Try
               End Sub,
               Use(Of FormExceptions)(Function(report)
                                          report.TextBoxEmail.Text = "teacher@school.example"
                                          Return Click(report.ButtonSend)
                                      End Function))
        ' The unique message text and the time filter pick this test's report among older ones.
        ' Single fails the test when none, or more than one, match.
        Dim reportFile As String = Directory.GetFiles(folder).Single(Function(f) File.GetLastWriteTime(f) >= started AndAlso File.ReadAllText(f).Contains("t2 test failure 4711"))
        Dim sent As String = File.ReadAllText(reportFile)
        ' The file is deleted before the assertions, so a failing assertion does not leave it in
        ' the folder.
        File.Delete(reportFile)
        Assert.Contains("Email: teacher@school.example", sent)
        Assert.Contains("InvalidOperationException", sent)
        Assert.Contains("inner cause 4712", sent)
        ' Expects "STACK:", one or more spaces, then "at" and this test class's qualified name.
        ' This shows the trace starts at the frame that threw.
        Assert.Matches("STACK: +at ZallaLor\.VocabularyWF4\.Tests\.ToolJobsTests", sent)
    End Sub

End Class
