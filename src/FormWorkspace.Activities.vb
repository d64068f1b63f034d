' Opens, saves and closes activity worksheets held as tabs in the workspace, and builds the tree
' of activity names that creates new ones. An activity is found in Activities by a key equal to
' its tab's title, so saving must keep the tab title, ActivityTitle and Key in step, and
' OpenDocument relies on that title to spot a file that is already open. Tree clicks and Enter go
' through SelectActivities to LoadActivity, and opening a file goes through OpenActivityDialog to
' OpenDocument to LoadActivity. OkToClose, SaveActivity and SaveActivityAs chain together so that
' a close is cancelled when a wanted save does not finish. The zoom combo box handlers share
' m_CurrentComboZoomText, m_BlockComboZoomEvent and TimerZoom to restore the shown text and move
' focus back to the page.
Option Explicit On 
Option Strict On

Imports Keyoti.RapidSpell
Imports System
Imports System.IO
Imports System.Collections
Imports System.ComponentModel
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports Crownwood.DotNetMagic.Controls
Imports Crownwood.DotNetMagic.Common
Imports dbAutoTrack.PDFWriter
Imports BugzScout
Imports ZallaLor.VocabularyWF4.MySettings
Imports ZallaLor.VocabularyWF4.My.Resources

Partial Public Class FormWorkspace
    Inherits System.Windows.Forms.Form


#Region " Activities "

    '*****************************************************************************
    'GetNewActivity()
    '
    '
    '*****************************************************************************
    Private Shared Function GetNewActivity(ByVal activityName As String) As Activity
        ' Maps an activity display name to a new instance of its activity class by exact,
        ' case-sensitive string match. The literal leaf texts in the activity tree, such as
        ' "Spelling Hunt" and "Mixed-Up Text", are matched here. An unknown name leaves sct as
        ' Nothing, so callers must check the result before using it.
        Dim sct As Activity = Nothing

        Select Case activityName
            Case "Alphabetical Order" : sct = New AlphabeticalActivity()
            Case "Alphabet Soup" : sct = New AlphabetSoupActivity()
            Case "Cloze" : sct = New ClozeActivity()
            Case "Crossword" : sct = New CrosswordActivity()
            Case "Cryptogram" : sct = New CryptogramActivity()
            Case "Decoding" : sct = New DecodingActivity()
            Case "Dictation" : sct = New DictationActivity()
            Case "Framework" : sct = New FrameworkActivity()
            Case "Hidden Letters" : sct = New HiddenLetterActivity()
            ' The alphabet-length check only informs the user and does not stop creation. With a
            ' 19-letter alphabet the message is shown and a LetterPatternsActivity is still
            ' returned.
            Case "Letter Patterns"
                If MySettings.AppSettings.Alphabet.Length() < 20 Then
                    Utilities.ShowInfoMessage("Letter Patterns requires an alphabet of at least 20 letters. The alphabet can be changed in the Preferences dialog.")
                End If
                sct = New LetterPatternsActivity()
            Case "Lined" : sct = New LinedActivity()
            Case "Magic Square" : sct = New MagicSquareActivity()
            Case "Matching" : sct = New MatchingActivity()
            Case "Missing Letters" : sct = New MissingLettersActivity()
            Case "Missing Letters in Text" : sct = New MissingLettersTextActivity()
            Case "Missing Words" : sct = New MissingWordsActivity()
            Case "Multiple Choice" : sct = New MultipleChoiceActivity()
            Case "Punctuation" : sct = New PunctuationActivity()
            Case "Scrambled Sentences" : sct = New ScrambledSentencesActivity()
            Case "Sentence Finishers" : sct = New SentenceFinishersActivity()
            Case "Short Answer" : sct = New ShortAnswerActivity()
            Case "Spelling Hunt" : sct = New SentenceSpellingActivity()
            Case "Spelling Quest" : sct = New SpellingTextActivity()
            Case "Mixed-Up Text" : sct = New ScrambledTextActivity()
            Case "Secret Trails" : sct = New SecretTrailsActivity()
            Case "Spelling Challenge" : sct = New SpellingActivity()
            Case "Study Sheet" : sct = New StudySheetActivity()
            Case "Spiral" : sct = New SpiralActivity()
            Case "Word Counts" : sct = New WordCountsActivity()
            Case "Word Jumbles" : sct = New JumblesActivity()
            Case "Word Links" : sct = New WordLinksActivity()
            Case "Word Search" : sct = New WordSearchActivity()
            Case "Word Shapes" : sct = New WordShapesActivity()
        End Select

        ' Showing the warning here means a caller only has to test the result for Nothing.
        If (sct Is Nothing) Then Utilities.ShowWarningMessage(Resources.MessageWorksheetCouldNotBeOpened)

        Return (sct)
    End Function

    '*****************************************************************************
    'ActivateActivity()
    '
    'Parameters: ByVal key As String 
    'Returns: Nothing
    '
    'Activate the Activity with the specified Key as the current Activity. 
    '*****************************************************************************
    Private Sub ActivateActivity(ByVal key As String)
        ' With no tabs open, nothing is looked up and ActiveActivity keeps its current value.
        If (Me.TabControlWorkspace.TabPages.Count() = 0) Then Return

        ' Make this the current Activity 
        Me.ActiveActivity = Me.Activities(key)

        ' Toolbars and menus are updated after ActiveActivity has been assigned, so they reflect
        ' the newly selected activity. They run only when the lookup produced an activity.
        If (Me.ActiveActivity IsNot Nothing) Then
            ' Show Toolbars and update Menu Objects
            EnableToolBars()
            MenuUpdate()
            Me.ActiveActivity.RedrawPage()
        End If
    End Sub 'Activate Activity

    '*****************************************************************************
    'UnloadActivity()
    '
    'Parameters: 
    'Returns: Nothing
    '*****************************************************************************
    Private Sub UnloadActivity()
        ' Closes the activity on the selected tab, removes its tab, and picks the activity on the
        ' tab that takes its place.
        Dim activityName As String = String.Empty

        Dim iTab As Integer
        Dim tp As Crownwood.DotNetMagic.Controls.TabPage
        Try
            ' When no valid tab is selected (SelectedIndex out of range), the method returns
            ' without changing anything.
            activityName = Me.TabControlWorkspace.TabPages(Me.TabControlWorkspace.SelectedIndex).Title
        Catch ex As ArgumentOutOfRangeException
            Return
        End Try
        ' ActiveActivity is cleared before the activity is closed and disposed, so the form no
        ' longer points at an object being torn down.
        Me.ActiveActivity = Nothing

        ' Remove arraylist objects and controls
        Try
            ' The activity is closed, disposed and then removed from the collection, in that
            ' order. If the lookup yields Nothing, the NullReferenceException skips all three, but
            ' the tab is still removed below.
            Me.Activities(activityName).CloseActivity()
            Me.Activities(activityName).Dispose()
            Me.Activities.Remove(Me.Activities(activityName))
        Catch ex As NullReferenceException
            ' do not remove
        End Try

        ' Remove the page's tab from the workplace
        tp = Me.TabControlWorkspace.SelectedTab
        ' The index is read before Remove, because removing a page shifts every later page down by
        ' one.
        iTab = Me.TabControlWorkspace.SelectedIndex
        Me.TabControlWorkspace.TabPages.Remove(tp)
        tp.Dispose()

        ' Pages A, B, C with B (index 1) closed leaves A, C. Count 2 is greater than 1, so C
        ' becomes active. Closing C (index 2) gives count 2, which is not greater than 2, and
        ' closing A (index 0) fails iTab > 0. In both cases ActiveActivity stays Nothing.
        If ((Me.TabControlWorkspace.TabPages.Count() > 0) AndAlso (iTab > 0) AndAlso (Me.TabControlWorkspace.TabPages.Count() > iTab)) Then
            ' Get the activity name of the selected activity
            activityName = Me.TabControlWorkspace.TabPages(iTab).Title
            ' Set the next Activity to current
            Me.ActiveActivity = Me.Activities(activityName)
        End If

        GC.Collect() 'force garbage collection.

    End Sub 'Unload Activity

    '*****************************************************************************
    'OkToClose()
    '
    '
    '*****************************************************************************
    Private Function OkToClose() As DialogResult
        ' Returns OK when closing may go ahead and Cancel when it must stop. Only the current
        ' activity is checked, not every open tab.
        Dim dlgResult As DialogResult

        ' If the current activity is not dirty, then do nothing.
        If (Me.ActiveActivity Is Nothing) Then Return (DialogResult.OK)

        If (Not (Me.ActiveActivity.ActivityIsDirty)) Then Return (DialogResult.OK)

        Dim actTitle As String = Me.ActiveActivity.ActivityTitle
        ' The prompt is the save-changes text, a space, the activity title, and a question mark.
        dlgResult = Utilities.ShowYesNoCancelMessage(Resources.MessageDoYouWantToSaveChanges + " " + actTitle + Resources.QuestionMark)
        Select Case dlgResult
            Case DialogResult.Yes
                ' Yes only allows the close if the save really happened. If the user cancels the
                ' Save As dialog, SaveActivity returns False and the close is cancelled.
                If (Me.SaveActivity()) Then Return (DialogResult.OK)
                Return (DialogResult.Cancel)
            Case DialogResult.No
                Return (DialogResult.OK)
            Case DialogResult.Cancel
                Return (DialogResult.Cancel)
            Case Else

        End Select

    End Function 'OkToClose

    '*****************************************************************************
    'SaveActivity()
    '
    'Save the current activity
    '*****************************************************************************
    Private Function SaveActivity() As Boolean
        ' Saves the selected tab's activity by one of three routes: Save As when it has never been
        ' saved, an in-place overwrite when its file still exists, and Save As again when its
        ' recorded file is gone.
        Dim sct As Activity
        Dim key As String
        Dim activityName As String = Me.TabControlWorkspace.SelectedTab.Title
        sct = Me.Activities.Item(activityName)

        ' An empty ActivityFilePath means the activity has never been written to disk, so the user
        ' must choose a location.
        If (sct.ActivityFilePath = String.Empty) Then
            ' Activity does not have a file path, so save the file.
            If (SaveActivityAs()) Then
                Return (True)
            Else
                Return (False)
            End If
        End If

        ' The overwrite path runs only when the recorded file is still on disk. If it was deleted
        ' or moved since opening, control falls through to Save As below. On success the tab is
        ' retitled from ActivityTitle so that the tab title and the lookup key stay equal.
        If (File.Exists(Path:=sct.ActivityFilePath)) Then
            ' Activity has a file location, so save the file.
            If (sct.SaveDocument(sct.ActivityFilePath, False)) Then
                sct.ActivityIsDirty = False
                sct.Key = sct.ActivityTitle
                key = sct.Key
                Me.TabControlWorkspace.TabPages(Me.TabControlWorkspace.SelectedIndex).Title = key
                Return (True)
            Else
                Return (False)
            End If
        End If

        ' If we get this far, Just display the regular SaveFileDialog box.
        If (SaveActivityAs()) Then
            Return (True)
        Else
            Return (False)  ' d/t Cancel been pressed.
        End If

    End Function 'Save Activity

    '*****************************************************************************
    'SaveActivityAs()
    '
    'Save As is like a file copy command.  After using Save As, you work on the 
    'newly created file, not the original.
    '*****************************************************************************
    Private Function SaveActivityAs() As Boolean
        ' result stays False unless SaveDocument succeeds. A NullReferenceException anywhere in
        ' the block also ends in False.
        Dim result As Boolean
        Try
            Dim sct As Activity
            Dim activityName As String = Me.TabControlWorkspace.SelectedTab.Title
            sct = Me.Activities.Item(activityName)

            Dim fpath As String = String.Empty

            Dim sfd As New System.Windows.Forms.SaveFileDialog() 'SaveFileDialog()
            sfd.ValidateNames = True
            sfd.DefaultExt = ".vws"
            sfd.AddExtension = True ' If user does not add .vws extension, we will add it for them.
            sfd.OverwritePrompt = True 'Ask them if they really want to overwrite if duplicate file.
            sfd.InitialDirectory = FolderFileUtilities.AcquireWorksheetsFolder
            ' The current key is offered as the suggested file name.
            sfd.FileName = sct.Key
            sfd.Filter = "Vocabulary Worksheet (*.vws)|*.vws"

            If (sfd.ShowDialog(Me) = DialogResult.OK) Then
                fpath = sfd.FileName
                ' An empty file name counts as a failed save.
                If (fpath = String.Empty) Then Return (False)
                ' The check ignores case. For example, "Week1.VWS" is kept as it is, and "Week1"
                ' becomes "Week1.vws".
                If Not fpath.EndsWith(".vws", StringComparison.OrdinalIgnoreCase) Then fpath += ".vws"
            Else
                Return (False)
            End If

            ' Set the current folder to the location the newly saved file.
            If (Path.GetDirectoryName(path:=fpath) <> MySettings.AppSettings.WorksheetsFolder) Then
                ' The chosen folder is written to settings only when it differs from the stored
                ' one. For example, saving into a new folder makes that folder the stored
                ' worksheets folder.
                MySettings.AppSettings.WorksheetsFolder = Path.GetDirectoryName(path:=fpath)
            End If

            sfd.Dispose()
            Utilities.PauseForEvents(100)

            ' Path, title, key, tab text and the dirty flag change only after SaveDocument reports
            ' success, so a failed save leaves the activity exactly as it was.
            If (sct.SaveDocument(fpath, False)) Then
                ' Update original activity fields so they represent the newly saved activity
                sct.ActivityFilePath = fpath
                ' Title and key both become the bare file name with extension, such as
                ' "Week1.vws". OpenDocument compares tab titles against this form to detect a file
                ' that is already open.
                sct.ActivityTitle = Path.GetFileName(path:=fpath)
                sct.Key = Path.GetFileName(path:=fpath)
                ' Change the page name to the new page name
                Me.TabControlWorkspace.TabPages(Me.TabControlWorkspace.SelectedIndex).Title = sct.Key
                Me.TabControlWorkspace.TabPages(Me.TabControlWorkspace.SelectedIndex).ToolTip = sct.ActivityFilePath
                sct.ActivityIsDirty = False ' Indicate the page has not been modified
                result = True
            End If

        Catch ex As NullReferenceException
        End Try
        Return (result)
    End Function 'SaveActivityAs

    '*****************************************************************************
    'OpenActivityDialog()
    '
    '
    '*****************************************************************************
    Private Sub OpenActivityDialog()
        ' Lets the user pick a worksheet file, checks its extension, and hands the path to
        ' OpenDocument.
        Dim fname As String
        Dim fpath As String
        Dim ofd As New System.Windows.Forms.OpenFileDialog() 'OpenFileDialog()
        ofd.ValidateNames = True
        ofd.InitialDirectory = FolderFileUtilities.AcquireWorksheetsFolder
        ofd.Multiselect = False
        ' Three extensions are accepted, both by the dialog filter and by the check below.
        ofd.Filter = "Vocabulary Worksheet (*.vws;*.cww;*.wsw)|*.vws;*.cww;*.wsw"

        If (ofd.ShowDialog(Me) = DialogResult.OK) Then
            fpath = ofd.FileName
            If (fpath Is Nothing) Then Return

            ' Set the current folder to the location the newly saved file.
            If (Path.GetDirectoryName(path:=fpath) <> MySettings.AppSettings.WorksheetsFolder) Then
                ' The folder is stored before the extension check, so a rejected file still
                ' changes the stored worksheets folder.
                MySettings.AppSettings.WorksheetsFolder = Path.GetDirectoryName(path:=fpath)
            End If

            fname = String.Empty
            fname = Path.GetExtension(fpath)
            ' The extension is compared in lower case, so "Week1.VWS" is accepted while
            ' "Week1.txt" shows the warning and stops.
            Select Case fname.ToLowerInvariant()
                Case ".vws", ".cww", ".wsw"
                    '' do nothing
                Case Else
                    Utilities.ShowWarningMessage(Resources.MessageFileMustBeAVocabularyWorksheet + " .vws, .cww, .wsw.")
                    Return
            End Select
            ofd.Dispose()
            Utilities.PauseForEvents(100)
            ' Duplicate detection, parsing and loading are all left to OpenDocument.
            OpenDocument(fpath)
        End If
    End Sub 'OpenActivityDialog

    '*****************************************************************************
    'OpenDocument()
    '
    '
    '*****************************************************************************
    Public Sub OpenDocument(ByVal filePath As String)
        ' Only the file name is compared with tab titles, not the full path. Two files named
        ' "Week1.vws" in different folders therefore count as the same, and the existing tab is
        ' selected instead of opening the second file.
        Dim fname As String = Path.GetFileName(path:=filePath)

        For Each page As Crownwood.DotNetMagic.Controls.TabPage In Me.TabControlWorkspace.TabPages
            If (page.Title = fname) Then
                Utilities.ShowWarningMessage(Resources.MessageWorksheetNameAlreadyOpen)
                Me.TabControlWorkspace.SelectedTab = page
                Return
            End If
        Next

        Dim fileStrm As FileStream = Nothing
        Try
            ' When no stream is returned, the method exits without a message of its own.
            fileStrm = FolderFileUtilities.OpenFileStreamReadOnly(filePath, False)
            If (fileStrm Is Nothing) Then Return

            Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
            ' With no resolver, external DTDs and entities referenced by the file are not fetched
            ' while it is parsed.
            xmlDoc.XmlResolver = Nothing
            Try
                ' Malformed XML shows the parser's message. The Finally block still closes the
                ' stream.
                xmlDoc.Load(inStream:=fileStrm)
            Catch xmlEx As System.Xml.XmlException
                Utilities.ShowWarningMessage(Resources.MessageFileCannotBeAccessed + " " + xmlEx.Message)
                Return
            End Try

            Dim nav As XPathNavigator = xmlDoc.CreateNavigator()
            If (nav Is Nothing) Then Return

            ' The version and activity name both come from the document itself. A blank or
            ' whitespace-only name marks the file as not being a worksheet.
            Dim version As Integer = XmlUtilities.GetApplicationVersion(nav)
            Dim activityName As String = XmlUtilities.GetActivityName(nav)

            If (activityName.Trim() = String.Empty) Then
                Utilities.ShowWarningMessage(Resources.MessageCannotOpenFileNotActualWorksheet)
                Return
            End If

            'No need to upgrade as this is a new program

            fileStrm.Close()
            ' The stream is closed before LoadActivity, so the file is not held open while the
            ' activity loads. Calling Close and Dispose again in Finally has no further effect on
            ' an already closed FileStream.
            fileStrm.Dispose()

            'most of the time version matches else we show warning in LoadActivity
            'version is only passed in to display warning when versions do not match
            LoadActivity(activityName, filePath, version)

        Finally
            If (fileStrm IsNot Nothing) Then
                fileStrm.Close()
                fileStrm.Dispose()
            End If
        End Try

    End Sub 'OpenDocument

#End Region

#Region " Tree View Activities tasks "

    '*****************************************************************************
    'SetupActivitiesTreeView()
    '
    '
    '*****************************************************************************
    Private Sub SetupActivitiesTreeView()
        ' Builds a two-level tree in which level 0 holds categories and level 1 holds activity
        ' names. SelectActivities ignores level-0 nodes and passes a leaf's text on to
        ' LoadActivity.
        Me.TreeViewActivities.Font = FontUtilities.GetSafeFont("Verdana", 8, FontStyle.Regular)

        ' Level 0
        Dim nodeL1 As New TreeNode(Resources.TextMiscellaneous)
        Dim nodeL2 As New TreeNode(Resources.TextLetterPatterns)
        nodeL1.Nodes.Add(nodeL2)
        Me.TreeViewActivities.Nodes.Add(nodeL1)

        ' Sentence
        nodeL1 = New TreeNode(Resources.TextSentence)
        nodeL2 = New TreeNode(Resources.TextMissingWords)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextScrambledSentences)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode("Sentence Finishers")
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode("Spelling Hunt")
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode("Short Answer")
        nodeL1.Nodes.Add(nodeL2)
        Me.TreeViewActivities.Nodes.Add(nodeL1)

        ' Text
        nodeL1 = New TreeNode(Resources.TextText)
        nodeL2 = New TreeNode(Resources.TextCloze)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextCryptogram)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode("Dictation")
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode("Missing Letters in Text")
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode("Mixed-Up Text")
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextPunctuation)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode("Spelling Quest")
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode("Word Counts")
        nodeL1.Nodes.Add(nodeL2)
        Me.TreeViewActivities.Nodes.Add(nodeL1)

        ' Wordlist
        nodeL1 = New TreeNode(Resources.TextWordlist)
        nodeL2 = New TreeNode(Resources.TextAlphabetSoup)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextAlphabeticalOrder)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextCrossword)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextDecoding)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextFramework)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextHiddenLetters)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextLined)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextMagicSquare)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextMatching)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextMissingLetters)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextMultipleChoice)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode("Secret Trails")
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode("Spelling Challenge")
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode("Study Sheet")
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextSpiral)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextWordJumbles)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextWordLinks)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextWordSearch)
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextWordShapes)
        nodeL1.Nodes.Add(nodeL2)
        Me.TreeViewActivities.Nodes.Add(nodeL1)

        ' Restore the expanded/collapsed state of the category nodes
        Dim tnl0 As TreeNode
        ' Settings flags are matched to categories by exact text: Folder1 to "Word List", Folder2
        ' to "Text", Folder3 to "Sentence", Folder4 to "Miscellaneous". A category whose resource
        ' text does not equal its literal is left in the TreeView default collapsed state.
        For Each tnl0 In Me.TreeViewActivities.Nodes
            If (tnl0.Text = "Word List") Then
                If (MySettings.AppSettings.ActivityFolders.Folder1IsExpanded) Then
                    tnl0.Expand()
                Else
                    tnl0.Collapse()
                End If
            End If
            If (tnl0.Text = "Text") Then
                If (MySettings.AppSettings.ActivityFolders.Folder2IsExpanded) Then
                    tnl0.Expand()
                Else
                    tnl0.Collapse()
                End If
            End If
            If (tnl0.Text = "Sentence") Then
                If (MySettings.AppSettings.ActivityFolders.Folder3IsExpanded) Then
                    tnl0.Expand()
                Else
                    tnl0.Collapse()
                End If
            End If
            If (tnl0.Text = "Miscellaneous") Then
                If (MySettings.AppSettings.ActivityFolders.Folder4IsExpanded) Then
                    tnl0.Expand()
                Else
                    tnl0.Collapse()
                End If
            End If
        Next

        ' The left pane width is restored from settings each time the tree is built.
        Me.PanelActivities.Width = MySettings.AppSettings.LeftPaneWidth

    End Sub 'SetupActivitiesTreeView

    ''' <summary>
    ''' Builds a reduced tree of four activities in three categories. With no Miscellaneous
    ''' category, the Folder4 flag is never consulted.
    ''' </summary>
    Private Sub SetupActivitiesTreeViewLight()
        Me.TreeViewActivities.Font = FontUtilities.GetSafeFont("Verdana", 8, FontStyle.Regular)

        ' Sentence
        Dim nodeL1 As New TreeNode(Resources.TextSentence)
        Dim nodeL2 As New TreeNode(Resources.TextScrambledSentences)
        nodeL1.Nodes.Add(nodeL2)
        Me.TreeViewActivities.Nodes.Add(nodeL1)

        ' Text
        nodeL1 = New TreeNode(Resources.TextText)
        nodeL2 = New TreeNode("Missing Letters in Text")
        nodeL1.Nodes.Add(nodeL2)
        Me.TreeViewActivities.Nodes.Add(nodeL1)

        ' Wordlist
        nodeL1 = New TreeNode(Resources.TextWordlist)
        nodeL2 = New TreeNode("Study Sheet")
        nodeL1.Nodes.Add(nodeL2)
        nodeL2 = New TreeNode(Resources.TextWordSearch)
        nodeL1.Nodes.Add(nodeL2)
        Me.TreeViewActivities.Nodes.Add(nodeL1)

        ' Restore the expanded/collapsed state of the category nodes
        Dim tnl0 As TreeNode
        For Each tnl0 In Me.TreeViewActivities.Nodes
            If (tnl0.Text = "Word List") Then
                If (MySettings.AppSettings.ActivityFolders.Folder1IsExpanded) Then
                    tnl0.Expand()
                Else
                    tnl0.Collapse()
                End If
            End If
            If (tnl0.Text = "Text") Then
                If (MySettings.AppSettings.ActivityFolders.Folder2IsExpanded) Then
                    tnl0.Expand()
                Else
                    tnl0.Collapse()
                End If
            End If
            If (tnl0.Text = "Sentence") Then
                If (MySettings.AppSettings.ActivityFolders.Folder3IsExpanded) Then
                    tnl0.Expand()
                Else
                    tnl0.Collapse()
                End If
            End If
        Next

        Me.PanelActivities.Width = MySettings.AppSettings.LeftPaneWidth

    End Sub 'SetupActivitiesTreeViewLight

    '*****************************************************************************
    'SelectActivities()
    '
    '
    '*****************************************************************************
    Private Sub SelectActivities(ByVal node As TreeNode)
        ' Nothing is loaded for a missing node, for a category node (level 0), or for a node
        ' greyed out with DarkGray.
        If (node Is Nothing) Then Return
        If (node.Level = 0) Then Return
        If (node.ForeColor = Color.DarkGray) Then Return

        Dim activityName As String = node.Text
        Cursor.Current = Cursors.WaitCursor
        ' No file path is passed and the version is fixed at 4. OpenDocument, by contrast, passes
        ' a real path and the version read from the file.
        LoadActivity(activityName, "", 4)
        Cursor.Current = Cursors.Default

    End Sub 'SelectActivities

    '*****************************************************************************
    'TreeViewActivitiesNodeMouseClick()
    '
    '
    '*****************************************************************************
    Private Sub TreeViewActivitiesNodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles TreeViewActivities.NodeMouseClick
        ' Only left clicks load an activity. The Enter key reaches the same code through
        ' TreeViewActivitiesKeyDown.
        If (e.Button <> Windows.Forms.MouseButtons.Left) Then Return
        SelectActivities(node:=e.Node)
    End Sub

    '*****************************************************************************
    'TreeViewActivitiesKeyDown()
    '
    '
    '*****************************************************************************
    Private Sub TreeViewActivitiesKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeViewActivities.KeyDown
        If (e.KeyCode <> Keys.Enter) Then Return
        ' SelectedNode can be Nothing when no node is selected, and SelectActivities returns early
        ' in that case.
        Dim currentNode As TreeNode = Me.TreeViewActivities.SelectedNode
        SelectActivities(currentNode)
    End Sub 'Select Activity with the ENTER key 

    '*****************************************************************************
    'ButtonCollapseAllClick()
    '
    '
    '*****************************************************************************
    Private Sub ButtonCollapseAllClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCollapseAll.Click
        Me.TreeViewActivities.CollapseAll()
    End Sub

    '*****************************************************************************
    'ButtonExpandAllClick()
    '
    '
    '*****************************************************************************
    Private Sub ButtonExpandAllClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExpandAll.Click
        Me.TreeViewActivities.ExpandAll()
    End Sub

#End Region

#Region " Menu Item Tasks (Activity) "

    ''' <summary>
    ''' Menu items and toolbar buttons share a handler through multiple Handles clauses, so both
    ''' always run the same code.
    ''' </summary>
    Private Sub ToolStripMenuItemOpenClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemOpen.Click, ToolStripButtonOpen.Click
        OpenActivityDialog()
    End Sub

    Private Sub ToolStripMenuItemCloseClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemClose.Click
        CloseActivity(False)
    End Sub

    Private Sub ToolStripMenuItemSaveClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemSave.Click, ToolStripButtonSave.Click
        SaveActivity()
    End Sub

    Private Sub ToolStripMenuItemSaveAsClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemSaveAs.Click
        SaveActivityAs()
    End Sub

    Private Sub ToolStripMenuItemPageSetupClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemPageSetup.Click, ToolStripButtonPageSetup.Click
        PageSetup()
    End Sub

    Private Sub ToolStripMenuItemPrintClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemPrint.Click, ToolStripButtonPrint.Click
        Print()
    End Sub

    Private Sub ToolStripMenuItemPrinterClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemPrinter.Click
        PrinterOptions()
    End Sub

    Private Sub ToolStripMenuItemPdfClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemPdf.Click
        Me.ActiveActivity.ExportAsPdf()
    End Sub

    Private Sub ToolStripMenuItemImageClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemImage.Click
        Cursor.Current = Cursors.WaitCursor
        ' The completion message appears only when ExportAsImage returns True.
        If (Me.ActiveActivity.ExportAsImage()) Then Utilities.ShowInfoMessage("Export as image has been completed.")
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ToolStripMenuItemExitClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemExit.Click
        Me.Close()
    End Sub

    Private Sub ToolStripMenuItemShowAnswersClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemShowAnswers.Click
        ' Each click flips ShowAnswerKey. The page is then redrawn so the answers appear or
        ' disappear at once.
        If (Not (Me.ActiveActivity.ShowAnswerKey)) Then
            Me.ActiveActivity.ShowAnswerKey = True
        Else
            Me.ActiveActivity.ShowAnswerKey = False
        End If

        Me.ActiveActivity.RedrawPage()
    End Sub

    Private Sub ToolStripButtonShowAnswersClick(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonShowAnswers.Click
        ' The toolbar button reuses the menu handler, so both toggle the same flag in the same
        ' way.
        ToolStripMenuItemShowAnswersClick(sender, e)
    End Sub

#End Region

#Region " Menu Item Tasks (View) "

    Private Sub ToolStripMenuItemZoomInClick(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemZoomIn.Click, ToolStripButtonZoomIn.Click
        ProcessZoom("zoomin")
    End Sub

#End Region

#Region " ComboBoxZoom_Events and Tasks "

    Private Sub ComboZoomGotFocus(sender As Object, e As System.EventArgs) Handles ComboBoxZoom.GotFocus
        ' The text is saved on entry so that LostFocus can put it back.
        m_CurrentComboZoomText = Me.ComboBoxZoom.Text
    End Sub

    Private Sub ComboZoomLostFocus(sender As Object, e As System.EventArgs) Handles ComboBoxZoom.LostFocus
        ' The flag is raised while the text is reassigned. Any SelectedIndexChanged raised by that
        ' assignment then returns early instead of zooming, and the flag is lowered afterwards.
        m_BlockComboZoomEvent = True
        Me.ComboBoxZoom.Text = m_CurrentComboZoomText
        Me.ComboBoxZoom.SelectionLength = 0
        m_BlockComboZoomEvent = False
    End Sub

    Private Sub ComboZoomSelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBoxZoom.SelectedIndexChanged
        ' This skips events caused by the program's own text restore in ComboZoomLostFocus.
        If (Me.m_BlockComboZoomEvent) Then Return
        ProcessZoom()
        ' The timer defers the focus change until after this event has finished, and TimerZoomTick
        ' does the work.
        Me.TimerZoom.Enabled = True
    End Sub 'ComboZoomSelectedIndexChanged

    '*****************************************************************************
    'TimerZoomTick(...)
    '
    '
    '*****************************************************************************
    Private Sub TimerZoomTick(sender As Object, e As System.EventArgs) Handles TimerZoom.Tick
        ' Without an active activity there is no display to give focus to.
        If (Me.ActiveActivity Is Nothing) Then Return
        Me.ComboBoxZoom.Text = m_CurrentComboZoomText
        ' Set the focus to the Activity that now has the new Zoom value.
        ' This enables a user to do a Save, even if the focus was on the Zoom comboBox.
        Me.ActiveActivity.AcquireDisplay().Focus()
        ' Disabling the timer here makes each selection produce a single tick.
        Me.TimerZoom.Enabled = False
    End Sub

    '*****************************************************************************
    'ComboZoomKeyPress()
    '
    '
    '*****************************************************************************
    Private Sub ComboZoomKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBoxZoom.KeyPress
        ' Only digits and control keys such as Backspace get through. Typing "125" is accepted,
        ' while in "1.5" the dot is dropped. Char.IsNumber also accepts numeric characters outside
        ' the 0-9 range.
        If (Char.IsNumber(e.KeyChar) = True) Then
            e.Handled = False
        ElseIf (Char.IsControl(e.KeyChar) = True) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub 'ComboZoomKeyPress 

#End Region


End Class
