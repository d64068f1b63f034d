' Command handlers for the workspace form: toolbar, menu, keyboard, tab-menu, splitter and
' start-page actions, plus a hidden batch-test runner. Page and zoom commands work on
' ActiveActivity, and each page move is followed by MenuUpdate and then DrawPage. Dialog commands
' show a modal form owned by this window and dispose it once it closes, and the four editor
' dialogs share the m_editorIsOpen flag so that only one of them can be opened through these
' methods at a time. The start page is recognised only by its tab title "Start Page", and every
' loop over the tabs skips it. Ctrl+Shift+Alt+F9 opens a test dialog whose checkboxes run a fixed
' sequence: load activities from the tree, show answers, generate, run tests, print, export PDFs,
' save, close without prompting, then reopen saved files.
Option Strict On
Option Explicit On
Imports System.Drawing.Printing
Imports System.Linq
Imports System.Collections.Generic

Imports System.IO
Imports System.Globalization
Imports System.ComponentModel
Imports Crownwood.DotNetMagic.Forms
Partial Public Class FormWorkspace
    Inherits System.Windows.Forms.Form

#Region "Member Variables"

#End Region

#Region "Toolbar and Menu Option Methods"

    ''' <summary>
    ''' Shows the active activity's Zoom in the zoom combo box as a whole-number percentage. It does
    ''' nothing when there is no activity, no tab, or the start page is selected, so the combo keeps
    ''' its previous text in those cases.
    ''' </summary>
    Private Sub SetZoom()
        If ActiveActivity Is Nothing Then
            Exit Sub
        End If
        If TabControlWorkspace.TabPages.Count = 0 Then
            Exit Sub
        End If

        If TabControlWorkspace.SelectedTab.Title = "Start Page" Then Exit Sub

        Dim actZoom As Decimal = ActiveActivity.Zoom
        ' Convert.ToInt32 on a Decimal rounds to the nearest integer, with ties going to the even
        ' number, so 1.25 gives "125%" and 0.125 (12.5) gives 12.
        Dim outputZoom As Integer = Convert.ToInt32(actZoom * 100)

        ' The flag is raised only while the text is set below, so other code in the class can tell
        ' this programmatic change from a user edit; it is cleared again right after.
        m_BlockComboZoomEvent = True

        ComboBoxZoom.Text = outputZoom.ToString(CultureInfo.InvariantCulture) & "%"

        ' Records the text just written, taken after assignment, so it holds exactly what the
        ' combo box displays.
        m_CurrentComboZoomText = ComboBoxZoom.Text

        m_BlockComboZoomEvent = False

    End Sub
    ''' <summary>
    ''' Each of the four page methods keeps CurrentPage within 0 to Pages.Count - 1; at a boundary
    ''' the index is left unchanged, but the menu is still updated and the page redrawn.
    ''' </summary>
    Private Sub FirstPage()
        If ActiveActivity Is Nothing Then
            Exit Sub
        End If
        If ActiveActivity.CurrentPage > 0 Then ActiveActivity.CurrentPage = 0
        MenuUpdate()
        ActiveActivity.DrawPage()
    End Sub
    Private Sub PreviousPage()
        If ActiveActivity Is Nothing Then
            Exit Sub
        End If
        ' Only steps back when above zero, so repeated presses on the first page stay on page 0.
        If ActiveActivity.CurrentPage > 0 Then ActiveActivity.CurrentPage -= 1
        MenuUpdate()
        ActiveActivity.DrawPage()
    End Sub
    Private Sub NextPage()
        If ActiveActivity Is Nothing Then
            Exit Sub
        End If
        ' With 3 pages the last index is 2, so NextPage from page 2 changes nothing; with no pages
        ' Count - 1 is -1 and the test fails, leaving CurrentPage as it is.
        If ActiveActivity.CurrentPage < ActiveActivity.Pages.Count - 1 Then ActiveActivity.CurrentPage += 1
        MenuUpdate()
        ActiveActivity.DrawPage()
    End Sub
    Private Sub LastPage()
        If ActiveActivity Is Nothing Then
            Exit Sub
        End If
        If ActiveActivity.CurrentPage < ActiveActivity.Pages.Count - 1 Then ActiveActivity.CurrentPage = ActiveActivity.Pages.Count - 1
        MenuUpdate()
        ActiveActivity.DrawPage()
    End Sub

    ''' <summary>
    ''' Shows the wait cursor while the active activity regenerates, then puts back the default
    ''' cursor.
    ''' </summary>
    Private Sub Generate()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ActiveActivity.Regenerate()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Modal calendar dialog owned by this form, disposed after it closes.
    ''' </summary>
    Private Sub Calendar()
        Dim myForm As FormCalendar = New FormCalendar
        myForm.ShowDialog(Me)
        If (myForm IsNot Nothing) Then
            myForm.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' The shared m_editorIsOpen flag makes a second editor request return at once while any of the
    ''' four editors is open; it is set before the dialog is shown and cleared after it is disposed.
    ''' </summary>
    Private Sub ShowWordlistEditor()
        If m_editorIsOpen Then Exit Sub
        m_editorIsOpen = True
        Dim myform As FormWordlistEditor = New FormWordlistEditor
        myform.ShowDialog(Me)
        If (myform IsNot Nothing) Then
            myform.Dispose()
        End If
        m_editorIsOpen = False
    End Sub
    ''' <summary>
    ''' Same guard pattern as the word list editor, for the epigraph editor.
    ''' </summary>
    Private Sub EpigraphsEditor()
        If m_editorIsOpen Then Exit Sub
        m_editorIsOpen = True
        Dim d = New FormEditEpigraphs
        d.ShowDialog(Me)
        If (d IsNot Nothing) Then
            d.Dispose()
        End If
        m_editorIsOpen = False
    End Sub
    ''' <summary>
    ''' Same guard pattern, for the sentence editor.
    ''' </summary>
    Private Sub SentenceEditor()
        If m_editorIsOpen Then Exit Sub
        m_editorIsOpen = True
        Dim d = New FormSentenceEditor
        d.ShowDialog(Me)
        If (d IsNot Nothing) Then
            d.Dispose()
        End If
        m_editorIsOpen = False
    End Sub
    ''' <summary>
    ''' Same guard pattern, for the rich text editor.
    ''' </summary>
    Private Sub TextEditor()
        If m_editorIsOpen Then Exit Sub
        m_editorIsOpen = True
        Dim d = New FormRichTextEditor
        d.ShowDialog(Me)
        If (d IsNot Nothing) Then
            d.Dispose()
        End If
        m_editorIsOpen = False
    End Sub
    ''' <summary>
    ''' The options dialog has no m_editorIsOpen guard, unlike the four editors above.
    ''' </summary>
    Private Sub OptionsDialog()
        Dim d = New FormOptions()
        d.ShowDialog(Me)
        If (d IsNot Nothing) Then
            d.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Lets the user pick an image file starting in the clipart folder, and on OK sets it as the
    ''' title-group picture of the active activity.
    ''' </summary>
    Private Sub EditPicture()

        Dim myDialog As New System.Windows.Forms.OpenFileDialog
        myDialog.ValidateNames = True
        myDialog.InitialDirectory = FolderFileUtilities.AcquireClipartFolder()
        myDialog.Filter = "Images Files (*.bmp;*.emf;*.gif;*.jpg;*.png;*.tif;*.wmf)|*.bmp;*.emf;*.gif;*.jpg;*.png;*.tif;*.tiff;*.wmf"

        Dim myDialogResult As System.Windows.Forms.DialogResult = myDialog.ShowDialog(Me)

        If myDialogResult = System.Windows.Forms.DialogResult.OK Then
            ' The path is stored in the title-group properties first; then Refresh(1) redraws and
            ' RefreshPropertyGrid makes the property grid show the new path.
            ActiveActivity.MyTitleGroupProperties.Picture.ImagePath = myDialog.FileName
            ActiveActivity.Refresh(1)
            ActiveActivity.RefreshPropertyGrid()
            ' The folder of the chosen file is saved to ClipartFolder only when it differs from
            ' the stored value.
            If Not System.IO.Path.GetDirectoryName(myDialog.FileName) = MySettings.AppSettings.ClipartFolder Then MySettings.AppSettings.ClipartFolder = System.IO.Path.GetDirectoryName(myDialog.FileName)
        End If
        If (myDialog IsNot Nothing) Then
            myDialog.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' On OK, copies the selected text into both the title-group epigraph and EpigraphText, so the
    ''' two values match before the activity is refreshed.
    ''' </summary>
    Private Sub EditQuotationRiddle()
        Dim form As New FormEpigraphSelector
        Dim result As DialogResult = form.ShowDialog(Me)
        If result = DialogResult.OK Then
            ActiveActivity.MyTitleGroupProperties.Epigraph.Text = form.TextBoxSelection.Text
            ActiveActivity.EpigraphText = ActiveActivity.MyTitleGroupProperties.Epigraph.Text
            ActiveActivity.Refresh(1)
            ActiveActivity.RefreshPropertyGrid()
        End If
        If (form IsNot Nothing) Then
            form.Dispose()
        End If
    End Sub
#End Region

#Region "Start Page Method Calls"


    ''' <summary>
    ''' Selects the existing start page tab or creates one; the tab is found by its title, not by
    ''' its Name.
    ''' </summary>
    Private Sub ShowStartPage()
        ' if current workspace contains start page, make it the active screen
        ' otherwise, add new start page tab and make it active

        ' check inventory of tab pages
        Dim myPageFound As Boolean
        For Each page As Crownwood.DotNetMagic.Controls.TabPage In TabControlWorkspace.TabPages
            If page.Title = "Start Page" Then
                myPageFound = True
                ' The start page is already showing, so the method ends without touching the
                ' selection.
                If TabControlWorkspace.SelectedTab.Title = "Start Page" Then
                    Exit Sub
                Else
                    TabControlWorkspace.SelectedTab = page
                    Exit For
                End If
            End If
        Next
        ' if start page is not found, then add one and make it the current page
        If Not myPageFound Then
            ' A new tab hosts a Startup control that fills it; the control's WorksheetWizard event
            ' is routed to ShowWizardHandler, so the wizard can be launched from the start page.
            Dim tp As New Crownwood.DotNetMagic.Controls.TabPage

            Dim sp As New Startup

            AddHandler sp.WorksheetWizard, AddressOf Me.ShowWizardHandler
            sp.Dock = DockStyle.Fill
            With tp
                .DockPadding.Top = 0
                .Name = "StartPage"
                .Title = "Start Page"
                .InactiveTextColor = Color.DarkGray
                .Controls.Add(sp)
                .Visible = True
                .TabStop = False
                .ToolTip = "Start Page"
            End With


            ' The tab is added after it is fully set up, which makes it the last entry in
            ' TabPages.
            TabControlWorkspace.TabPages.Add(tp)

            ' show the tabs by making sure that the visible property is true
            With TabControlWorkspace
                If Not .Visible Then .Visible = True

                ' Selecting the last tab works because the start page tab was just appended.
                .TabPages(.TabPages.Count - 1).Selected = True
                .Refresh()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Adapts the Startup control's WorksheetWizard event signature to ShowWizard.
    ''' </summary>
    Private Sub ShowWizardHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowWizard()
    End Sub
    ''' <summary>
    ''' Runs the worksheet wizard and, on OK, copies its four option values into a new WizardOptions
    ''' before the wizard form is disposed, then loads an activity from them.
    ''' </summary>
    Private Sub ShowWizard()
        Dim form As New FormWizard
        Dim result As DialogResult = form.ShowDialog(Me)
        If result = DialogResult.OK Then
            Dim wizOptions As New WizardOptions
            wizOptions.ActivityName = form.Options.ActivityName
            wizOptions.DataFilePath = form.Options.DataFilePath
            wizOptions.ShowWordBank = form.Options.ShowWordBank
            wizOptions.WorksheetTitle = form.Options.WorksheetTitle
            LoadActivity(wizOptions)
        End If
        If (form IsNot Nothing) Then
            form.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Modal About box, disposed after it closes.
    ''' </summary>
    Private Sub ShowAbout()
        Dim myForm As FormAbout = New FormAbout
        myForm.ShowDialog(Me)
        If (myForm IsNot Nothing) Then
            myForm.Dispose()
        End If
    End Sub

#End Region

#Region "Tools Method Calls"

    ''' <summary>
    ''' Modal bad-word options dialog, disposed after it closes.
    ''' </summary>
    Private Sub BadWordFilter()
        ' show badword dialog
        Dim myForm As FormBadWordOptions = New FormBadWordOptions
        myForm.ShowDialog(Me)
        If (myForm IsNot Nothing) Then
            myForm.Dispose()
        End If
    End Sub

#End Region

#Region "Splitter Left Event Handlers"

    ''' <summary>
    ''' Keeps the left splitter between 100 and 250 pixels while dragging: a drag to 80 is set to
    ''' 100, one to 300 is set to 250, and 180 is left alone.
    ''' </summary>
    Private Sub SplitterLeftSplitterMoving(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitterLeft.SplitterMoving
        If e.X < 100 Then
            e.SplitX = 100
        ElseIf e.X > 250 Then
            e.SplitX = 250
        End If
    End Sub

#End Region

#Region "Tab Control Event Handlers"

    ''' <summary>
    ''' Every item is enabled first and then switched off by tab count, so no state is left over
    ''' from the last time the menu opened. With one tab, Close All is off; with none, all three
    ''' items are off.
    ''' </summary>
    Private Sub ContextMenuStripTabsOpening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripTabs.Opening
        ' enable all options
        CloseToolStripMenuItem.Enabled = True
        CloseAllToolStripMenuItem.Enabled = True
        CloseAllButThisToolStripMenuItem.Enabled = True

        ' disable options if not relevant
        If TabControlWorkspace.TabPages.Count < 2 Then CloseAllToolStripMenuItem.Enabled = False
        If TabControlWorkspace.TabPages.Count = 0 Then CloseToolStripMenuItem.Enabled = False
        If TabControlWorkspace.TabPages.Count = 0 Then CloseAllButThisToolStripMenuItem.Enabled = False
    End Sub

    Private Sub CloseToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        ' False is the normal close; True is passed only by the "without saving" item and the
        ' test's close-without-prompt option.
        CloseActivity(False)
    End Sub

    Private Sub CloseAllToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        CloseAllActivities(False)
    End Sub

    Private Sub CloseAllButThisToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllButThisToolStripMenuItem.Click
        CloseAllActivitiesButThis(False)
    End Sub

    Private Sub CloseAllWithoutSavingToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllWithoutSavingToolStripMenuItem.Click
        ' Passes True, the same argument the batch test uses to close everything without
        ' prompting.
        CloseAllActivities(True)
    End Sub

#End Region

#Region "Key Strokes Event Handlers"

    ''' <summary>
    ''' Hidden shortcut: Ctrl+Shift+Alt+F9 opens the automated test dialog.
    ''' </summary>
    Private Sub FormWorkspaceKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control AndAlso e.Shift AndAlso e.Alt AndAlso e.KeyCode = Keys.F9 Then OpenTestDialog()
    End Sub
    ''' <summary>
    ''' Home, Page Up, Page Down and End move through pages when the key is released; other keys and
    ''' the no-activity case are ignored.
    ''' </summary>
    Private Sub FormWorkspaceKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        Dim key As Keys = e.KeyCode
        If ActiveActivity Is Nothing Then Exit Sub
        Select Case key
            Case Keys.Home
                FirstPage()
            Case Keys.PageUp
                PreviousPage()
            Case Keys.PageDown
                NextPage()
            Case Keys.End
                LastPage()
        End Select

    End Sub
#End Region

#Region "Automated Testing"

    ''' <summary>
    ''' Runs the batch test chosen in FormTesting. Nothing happens unless the dialog returns OK, and
    ''' the dialog is disposed either way.
    ''' </summary>
    Private Sub OpenTestDialog()
        Dim test As New FormTesting
        Dim result As DialogResult = test.ShowDialog(Me)
        If result = Windows.Forms.DialogResult.OK Then
            Dim categoryNode As TreeNode
            Dim subCategoryNode As TreeNode
            Dim sentenceNode As TreeNode
            Dim textNode As TreeNode
            Dim wordlistNode As TreeNode

            ' select activities to be loaded and tested
            For Each categoryNode In TreeViewActivities.Nodes
                ' Top-level tree nodes are matched by their exact text, and each category loads
                ' its child nodes only when its checkbox is ticked.
                Select Case categoryNode.Text
                    Case "Miscellaneous"
                        ' select item to be loaded
                        If test.CheckBoxLoadMiscellaneous.Checked Then
                            ' select and test any miscellaneous node
                            For Each subCategoryNode In categoryNode.Nodes
                                ' Miscellaneous activities are loaded without a data file, unlike
                                ' the other three categories.
                                SelectActivities(subCategoryNode)
                                Utilities.PauseForEvents(500)
                            Next
                        End If
                    Case "Sentence"
                        ' select item to be loaded
                        If test.CheckBoxLoadSentences.Checked Then
                            ' select and test any sentence node 
                            For Each sentenceNode In categoryNode.Nodes
                                SelectActivities(sentenceNode)

                                ' When data files are requested, the activity gets a pause to
                                ' finish loading before a test data file is chosen for it.
                                If test.CheckBoxLoadDataFiles.Checked Then
                                    Utilities.PauseForEvents(500)
                                    ActiveActivity.SelectDataFileForTesting()
                                End If
                                ' A 500 ms pause after each node lets the new activity settle
                                ' before the next one is loaded.
                                Utilities.PauseForEvents(500)
                            Next
                        End If

                    Case "Text"
                        ' select item to be loaded
                        If test.CheckBoxLoadText.Checked Then
                            ' select and test any text node 
                            For Each textNode In categoryNode.Nodes
                                SelectActivities(textNode)

                                If test.CheckBoxLoadDataFiles.Checked Then
                                    Utilities.PauseForEvents(500)
                                    ActiveActivity.SelectDataFileForTesting()
                                End If
                                Utilities.PauseForEvents(500)
                            Next
                        End If
                    Case "Word List"
                        ' select item to be loaded
                        If test.CheckBoxLoadWordlist.Checked Then
                            ' select and test any wordlst node 
                            For Each wordlistNode In categoryNode.Nodes
                                SelectActivities(wordlistNode)
                                If test.CheckBoxLoadDataFiles.Checked Then
                                    Utilities.PauseForEvents(500)
                                    ActiveActivity.SelectDataFileForTesting()
                                End If
                                Utilities.PauseForEvents(500)
                            Next
                        End If

                End Select
            Next
            ' Turns on the answer key and redraws every open activity before any later step runs.
            If test.CheckBoxShowAnswers.Checked Then
                For Each act As Activity In Activities
                    act.ShowAnswerKey = True
                    act.RedrawPage()
                Next
            End If
            ' The remaining steps run in this order, so saving sees the generated activities and
            ' reopening runs after the close-without-prompt step.
            If test.CheckBoxGenerate.Checked Then GenerateAllActivities(CInt(test.NumericUpDownGenerate.Value))
            If test.CheckBoxRunTests.Checked Then TestAllActivities()
            If test.CheckBoxPrint.Checked Then PrintAllActivities()
            If test.CheckBoxCreatePdf.Checked Then ExportAllActivitiesAsPdf(test.ExportFolder)
            If test.CheckBoxSave.Checked Then SaveAllActivities(test.SaveFolder)
            If test.CheckBoxCloseNoPrompt.Checked Then CloseAllActivities(True)
            If test.CheckBoxOpen.Checked Then OpenAllActivities(test.OpenFolder)
        End If
        If (test IsNot Nothing) Then
            test.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' For each tab except the start page, selects the tab and regenerates its activity the given
    ''' number of times; for example 3 regenerates each activity three times, and 0 or less
    ''' regenerates none.
    ''' </summary>
    Private Sub GenerateAllActivities(ByVal generations As Integer)

        Dim myTitle As String = String.Empty
        For i As Integer = 0 To TabControlWorkspace.TabPages.Count - 1
            ' don't generate startup page
            myTitle = TabControlWorkspace.TabPages(i).Title
            If myTitle = "Start Page" Then Continue For

            ' show tab page being tested

            TabControlWorkspace.SelectedIndex = i
            ' The pause after selecting the tab lets the selection be processed before
            ' ActiveActivity is used.
            Utilities.PauseForEvents(500)
            ' generate activity
            For j As Integer = 1 To generations
                ActiveActivity.Regenerate()
                Utilities.PauseForEvents(500)

            Next

        Next
    End Sub
    ''' <summary>
    ''' Saves each non-start tab's activity into saveFolder; a blank or whitespace-only folder falls
    ''' back to the worksheets folder.
    ''' </summary>
    Private Sub SaveAllActivities(ByVal saveFolder As String)
        ' save tab pages
        If saveFolder.Trim = String.Empty Then saveFolder = FolderFileUtilities.AcquireWorksheetsFolder()

        Dim myTitle As String = String.Empty
        Dim mySaveName As String = String.Empty
        Dim mySaveFilePath As String = String.Empty
        For i As Integer = 0 To TabControlWorkspace.TabPages.Count - 1
            ' don't save startup page
            myTitle = TabControlWorkspace.TabPages(i).Title
            If myTitle = "Start Page" Then Continue For

            ' show tab page being tested
            TabControlWorkspace.SelectedIndex = i
            Utilities.PauseForEvents(500)

            ' save activity 
            If ActiveActivity.Key.EndsWith(".vws", StringComparison.OrdinalIgnoreCase) Then
                mySaveName = ActiveActivity.Key
            Else
                mySaveName = ActiveActivity.Key & ".vws"
            End If
            ' The folder and file name are joined with a backslash, so a folder that already ends
            ' in one gives a doubled separator.
            mySaveFilePath = saveFolder & "\" & mySaveName
            ActiveActivity.SaveDocument(mySaveFilePath, False)

            Utilities.PauseForEvents(500)

        Next
    End Sub

    ''' <summary>
    ''' Opens every .vws file directly inside openFolder, with a blank folder falling back to the
    ''' worksheets folder; subfolders are not searched.
    ''' </summary>
    Private Sub OpenAllActivities(ByVal openFolder As String)
        If openFolder.Trim = String.Empty Then openFolder = FolderFileUtilities.AcquireWorksheetsFolder()

        Dim directoryList As New DirectoryInfo(openFolder)
        Dim fileArray() As FileInfo
        Try
            ' If the listing fails with any of the four caught exceptions, the method returns
            ' silently and nothing is opened.
            fileArray = directoryList.GetFiles()
        Catch exArgumentNull As System.ArgumentNullException
            Exit Sub
        Catch exDirNotFound As System.IO.DirectoryNotFoundException
            Exit Sub
        Catch exSecurity As System.Security.SecurityException
            Exit Sub
        Catch exNotSupport As System.NotSupportedException
            Exit Sub
        End Try


        For Each fi As FileInfo In fileArray

            ' The extension comparison ignores case, matching SaveAllActivities, which accepts
            ' the ".vws" ending in any case.
            If String.Equals(fi.Extension, ".vws", StringComparison.OrdinalIgnoreCase) Then
                OpenDocument(fi.FullName)
                ' A one-second pause gives each document time to load before the next one is
                ' opened.
                Utilities.PauseForEvents(1000)
            End If

        Next
        directoryList = Nothing
    End Sub
    ''' <summary>
    ''' Selects each non-start tab in turn and runs the activity's test print, pausing before and
    ''' after.
    ''' </summary>
    Private Sub PrintAllActivities()

        Dim myTitle As String = String.Empty
        For i As Integer = 0 To TabControlWorkspace.TabPages.Count - 1
            ' don't print startup page
            myTitle = TabControlWorkspace.TabPages(i).Title
            If myTitle = "Start Page" Then Continue For

            ' show tab page being tested

            TabControlWorkspace.SelectedIndex = i
            Utilities.PauseForEvents(500)

            ActiveActivity.PrintTest()

            Utilities.PauseForEvents(500)

        Next

    End Sub
    ''' <summary>
    ''' Exports each non-start tab to a PDF in exportFolder, with a blank folder falling back to the
    ''' export folder, and shows the wait cursor for the whole loop.
    ''' </summary>
    Private Sub ExportAllActivitiesAsPdf(ByVal exportFolder As String)
        ' export tab pages
        If exportFolder.Trim = String.Empty Then exportFolder = FolderFileUtilities.AcquireExportFolder()

        Dim myTitle As String = String.Empty
        Dim myExportName As String = String.Empty
        Dim myExportFilePath As String = String.Empty
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        For i As Integer = 0 To TabControlWorkspace.TabPages.Count - 1
            ' don't export startup page
            myTitle = TabControlWorkspace.TabPages(i).Title
            If myTitle = "Start Page" Then Continue For

            ' show tab page being tested
            TabControlWorkspace.SelectedIndex = i
            Utilities.PauseForEvents(500)

            ' create pdf of tab page
            If ActiveActivity.Key.EndsWith(".vws", StringComparison.OrdinalIgnoreCase) Then
                ' A ".vws" ending is swapped for ".pdf": "Quiz.vws" keeps its first 4 of 8
                ' characters, "Quiz", and becomes "Quiz.pdf"; a key without that ending just has
                ' ".pdf" appended.
                myExportName = ActiveActivity.Key.Substring(0, ActiveActivity.Key.Length - 4) & ".pdf"
            Else
                myExportName = ActiveActivity.Key & ".pdf"
            End If

            myExportFilePath = exportFolder & "\" & myExportName


            ActiveActivity.ExportAsPdfTest(myExportFilePath)

            Utilities.PauseForEvents(500)
        Next
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Selects each non-start tab and calls RunTests on its activity, pausing before and after each
    ''' one.
    ''' </summary>
    Private Sub TestAllActivities()

        Dim myTitle As String = String.Empty
        For i As Integer = 0 To TabControlWorkspace.TabPages.Count - 1
            ' don't run tests on startup page
            myTitle = TabControlWorkspace.TabPages(i).Title
            If myTitle = "Start Page" Then Continue For

            ' show tab page being tested
            TabControlWorkspace.SelectedIndex = i
            Utilities.PauseForEvents(500)

            ' test tab page
            ActiveActivity.RunTests()

            Utilities.PauseForEvents(500)
        Next

    End Sub

#End Region

End Class
