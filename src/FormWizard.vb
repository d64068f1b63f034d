' Runs a step-by-step dialog in which the user picks a worksheet activity, supplies or chooses its
' data (a word list, sentence collection or text selection), gives the worksheet a title, and gets
' those choices back through the Options property. Picking an activity in the tree view records
' its root category in m_WorksheetType. OnNextClick and OnBackClick read that category and the
' select/create radio buttons to jump between page indices 0 to 12 instead of stepping through the
' pages in order. OnWizardPageEnter sets each page's header and buttons, and restores the Next
' button from the m_Done flags that the grid, list and text handlers set as the user enters data.
' On Finish, OnFinishClick either takes the chosen file name or writes the new content to a
' uniquely named file in the resolved data folder, then closes the dialog with OK.
Option Explicit On
Imports System.IO
Imports System.Xml


Public Class FormWizard

#Region "   Variables"

    ''' <summary>
    ''' Set only by OnFinishClick just before the dialog closes; FWizardClosing checks it so that a
    ''' finished wizard closes without the cancel prompt.
    ''' </summary>
    Private m_Finished As Boolean
    ''' <summary>
    ''' Each m_Done flag records whether a page that gates Next already has a valid choice or
    ''' content. OnWizardPageEnter reads these flags to restore the Next button when a page is
    ''' entered again, and the grid, list and text handlers below set or clear them.
    ''' </summary>
    Private m_DoneWorksheetSelect As Boolean
    ''' <summary>
    ''' Holds the text of the tree's root category ("Word List", "Sentence", "Text" or
    ''' "Miscellaneous") above the selected activity. OnNextClick, OnBackClick and OnFinishClick
    ''' branch on these exact strings, so renaming a root node in the tree setup breaks both
    ''' navigation and saving.
    ''' </summary>
    Private m_WorksheetType As String = String.Empty
    ''' <summary>
    ''' Holds the text of the selected activity node, handed out as Options.ActivityName on Finish.
    ''' </summary>
    Private m_WorksheetName As String = String.Empty
    Private m_DoneSentenceCreate As Boolean
    Private m_DoneSentenceSelect As Boolean
    Private m_DoneTextCreate As Boolean
    Private m_DoneTextSelect As Boolean
    Private m_DoneWordlistCreate As Boolean
    Private m_DoneWordlistSelect As Boolean
    ''' <summary>
    ''' Result object filled in by OnFinishClick; the caller reads it through Options after the
    ''' dialog returns OK.
    ''' </summary>
    Private _options As New WizardOptions
#End Region

#Region "   Properties"

    Public Property Options() As WizardOptions
        Get
            Return _options
        End Get
        Set(ByVal value As WizardOptions)
            _options = value
        End Set

    End Property

#End Region

#Region "   Constructor"

    ''' <summary>
    ''' The fonts are assigned after InitializeComponent so they replace whatever the designer set.
    ''' The rich text box uses Arial 12, the same font that SaveTextFile applies to the whole text
    ''' before saving.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.Font = FontUtilities.GetSafeFont("Verdana", 8.25!, Drawing.FontStyle.Regular)
        WizardControlField.SubTitleFont = FontUtilities.GetSafeFont("Verdana", 8.25!, Drawing.FontStyle.Regular)
        WizardControlField.TitleFont = FontUtilities.GetSafeFont("Verdana", 9.75!, Drawing.FontStyle.Bold)
        WizardControlField.Font = FontUtilities.GetSafeFont("Verdana", 8.25!, Drawing.FontStyle.Regular)
        RichTextBoxSelection.Font = FontUtilities.GetSafeFont("Arial", 12, Drawing.FontStyle.Regular)

    End Sub

#End Region

#Region "   Event Handlers"

    ''' <summary>
    ''' Fills the activity tree with the reduced set when MyGlobalVariables.Light is set and with
    ''' the full set otherwise. It then resolves the three data folders up front: any folder that
    ''' does not exist prompts a folder browser now, and a chosen folder is written to the app
    ''' settings. The returned paths are discarded here; the Select pages and the save methods ask
    ''' for them again.
    ''' </summary>
    Private Sub FWizardLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If MyGlobalVariables.Light Then
            SetupActivitiesTreeViewLight()
        Else
            SetupActivitiesTreeView()
        End If
        WizardControlField.WizardPages(1).Visible = False
        WizardControlField.WizardPages(1).Hide()

        ' Gives keyboard focus to Next on the welcome page.
        WizardControlField.NextButton.Select()

        AcquireWordlistFolder()
        AcquireSentenceCollectionsFolder()
        AcquireTextFilesFolder()
    End Sub

    ''' <summary>
    ''' Closing also fires when Finish closes the form, so m_Finished tells a completed wizard apart
    ''' from a cancel or a title-bar close. Answering No to the prompt sets e.Cancel and keeps the
    ''' wizard open.
    ''' </summary>
    Private Sub FWizardClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not m_Finished Then
            If ShowYesNoMessage(My.Resources.MessageCancelWizard) = DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Called whenever a page becomes current, and matched on the page's Name, so these strings
    ''' must match the designer's page names. Each case sets the header text and the Next/Finish
    ''' buttons. Pages that need input enable Next only when their m_Done flag says the input is
    ''' already there, so going Back and then forward again does not lock a page the user already
    ''' completed.
    ''' </summary>
    Protected Overrides Sub OnWizardPageEnter(ByVal wp As Crownwood.DotNetMagic.Controls.WizardPage, ByVal wc As Crownwood.DotNetMagic.Controls.WizardControl)
        Select Case wp.Name
            Case "Welcome"
                wc.Title = "Welcome to the Vocabulary Worksheet Factory Wizard"
                wp.SubTitle = "This wizard creates a vocabulary worksheet."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

            Case "Worksheets"
                wc.Title = "Worksheets"
                wp.SubTitle = "Select the type of worksheet you want to create."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                If Not m_DoneWorksheetSelect Then
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
                Else
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                End If
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

            Case "WordlistChoice"
                wc.Title = "Word List"
                wp.SubTitle = "You can select to use a pre-existing word list or to create a new word list."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

            Case "WordlistCreate"
                wc.Title = "Word List Creation"
                wp.SubTitle = "Add words and clues to create a word list for your worksheet."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                If Not m_DoneWordlistCreate Then
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
                Else
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                End If
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

                ' Focusing the box and selecting all of its text means typing replaces the
                ' suggested name instead of appending to it.
                TextBoxWordlistName.Focus()
                TextBoxWordlistName.SelectionStart = 0
                TextBoxWordlistName.SelectionLength = TextBoxWordlistName.Text.Length

            Case "WordlistSelect"
                wc.Title = "Word List Selection"
                wp.SubTitle = "Select the word list for your worksheet."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                If Not m_DoneWordlistSelect Then
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
                Else
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                End If
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

                Dim wlFolder As String
                ' A Static local keeps its value between calls on the same form instance, so the
                ' list is filled only on the first successful entry. If the folder cannot be
                ' resolved, the flag stays False and the next entry tries again. Files added to
                ' the folder after the list is filled do not appear while this form is open.
                Static m_WordlistFilesLoaded As Boolean

                If Not m_WordlistFilesLoaded Then
                    wlFolder = AcquireWordlistFolder()

                    ' If the wordlist folder is unfound, then exit
                    If wlFolder = Nothing Then
                        Exit Sub
                    End If

                    ' ShowFiles lists the names without the ".vwl" extension; OnFinishClick
                    ' appends it again when building DataFilePath.
                    ShowFiles(wlFolder, ListBoxWordlistFiles, ".vwl")

                    m_WordlistFilesLoaded = True
                End If

            Case "SentenceChoice"
                wc.Title = "Sentence Collection"
                wp.SubTitle = "You can select to use a pre-existing sentence collection or to create a new sentence collection."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

            Case "SentenceCreate"
                wc.Title = "Sentence Collection Creation"
                wp.SubTitle = "Add sentences to create a sentence collection for your worksheet."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                If Not m_DoneSentenceCreate Then
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
                Else
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                End If
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

                TextBoxSentenceCollectionName.Focus()
                TextBoxSentenceCollectionName.SelectionStart = 0
                TextBoxSentenceCollectionName.SelectionLength = TextBoxSentenceCollectionName.Text.Length

            Case "SentenceSelect"
                wc.Title = "Sentence Collection Selection"
                wp.SubTitle = "Select the sentence collection for your worksheet."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                If Not m_DoneSentenceSelect Then
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
                Else
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                End If
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

                Dim sentenceCollectionsFolder As String
                ' Uses the same load-once pattern as the word list page, listing ".vsc" files.
                Static m_SentenceCollectionsLoaded As Boolean

                If Not m_SentenceCollectionsLoaded Then
                    sentenceCollectionsFolder = AcquireSentenceCollectionsFolder()
                    If sentenceCollectionsFolder = Nothing Then
                        Exit Sub
                    End If
                    ShowFiles(sentenceCollectionsFolder, ListBoxSentenceCollections, ".vsc")

                    m_SentenceCollectionsLoaded = True
                End If

            Case "TextChoice"
                wc.Title = "Text"
                wp.SubTitle = "You can select to use a pre-existing text selection or to create a new text selection."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

            Case "TextCreate"
                wc.Title = "Text Creation"
                wp.SubTitle = "Add text to create a new text selection for your worksheet."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                If Not m_DoneTextCreate Then
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
                Else
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                End If
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

                TextBoxTextSelectionName.Focus()
                TextBoxTextSelectionName.SelectionStart = 0
                TextBoxTextSelectionName.SelectionLength = TextBoxTextSelectionName.Text.Length

            Case "TextSelect"
                wc.Title = "Text Selection"
                wp.SubTitle = "Select the text selection for your worksheet."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                If Not m_DoneTextSelect Then
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
                Else
                    wc.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                End If
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

                Dim textFilesFolder As String
                ' Uses the same load-once pattern, but ShowTextFiles lists .txt and .rtf names
                ' with their extensions kept, unlike ShowFiles.
                Static m_TextFilesLoaded As Boolean

                If Not m_TextFilesLoaded Then
                    textFilesFolder = AcquireTextFilesFolder()
                    If textFilesFolder = Nothing Then

                        Exit Sub
                    End If
                    ShowTextFiles(textFilesFolder, ListBoxTextSelections)

                    m_TextFilesLoaded = True
                End If

            ' This case neither enables nor disables Next, so the button keeps the state left by
            ' the previous page.
            Case "WorksheetOptions"
                wc.Title = "Worksheet Title"
                wp.SubTitle = "Add a title to your worksheet."
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.No

                TextBoxWorksheetTitle.Focus()
                TextBoxWorksheetTitle.SelectionStart = 0
                TextBoxWorksheetTitle.SelectionLength = TextBoxWorksheetTitle.Text.Length

            ' On the last page Finish replaces Next; OnFinishClick does the saving and fills
            ' Options.
            Case "Finish"
                wc.Title = "Finish"
                wp.SubTitle = "Click Finish to generate your worksheet."
                wc.ShowFinishButton = Crownwood.DotNetMagic.Controls.Status.Yes
                wc.ShowNextButton = Crownwood.DotNetMagic.Controls.Status.No

        End Select
    End Sub


    ''' <summary>
    ''' Page indices follow the designer order, from 0 Welcome to 12 Finish. The pages for the three
    ''' data types sit side by side, so the default one-step Back would land on the wrong branch.
    ''' Each case therefore cancels the default move and sets SelectedIndex to the page the user
    ''' actually came from. For example, from SentenceChoice (5) the default Back would reach
    ''' WordlistSelect (4); this code sends the user to Worksheets (1). Welcome, Worksheets and
    ''' Finish keep the default behaviour.
    ''' </summary>
    Protected Overrides Sub OnBackClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Select Case WizardControlField.SelectedIndex
            Case 0 ' Welcome
            Case 1 ' Worksheets

            Case 2 '   WordlistChoice
                e.Cancel = True
                WizardControlField.SelectedIndex = 1

            Case 3 '   WordlistCreate
                e.Cancel = True
                WizardControlField.SelectedIndex = 2

            Case 4 '   WordlistSelect
                e.Cancel = True
                WizardControlField.SelectedIndex = 2

            Case 5 '   SentenceChoice
                e.Cancel = True
                WizardControlField.SelectedIndex = 1

            Case 6 '   SentenceCreate
                e.Cancel = True
                WizardControlField.SelectedIndex = 5

            Case 7 '   SentenceSelect
                e.Cancel = True
                WizardControlField.SelectedIndex = 5

            Case 8 '   TextChoice
                e.Cancel = True
                WizardControlField.SelectedIndex = 1

            Case 9 '   TextCreate
                e.Cancel = True
                WizardControlField.SelectedIndex = 8

            Case 10 '   TextSelect
                e.Cancel = True
                WizardControlField.SelectedIndex = 8

            ' From the options page, the previous page depends on the data type and on which radio
            ' button was checked, mirroring OnNextClick. For example, a Sentence worksheet with
            ' the select button checked goes back to SentenceSelect (7), otherwise to
            ' SentenceCreate (6). A Miscellaneous worksheet skipped the data pages, so it returns
            ' to Worksheets.
            Case 11  ' Worksheet Options
                e.Cancel = True
                Select Case m_WorksheetType
                    Case "Word List"
                        e.Cancel = True
                        If RadioButtonSelectWordlist.Checked Then
                            WizardControlField.SelectedIndex = 4
                        Else
                            WizardControlField.SelectedIndex = 3
                        End If
                    Case "Sentence"
                        e.Cancel = True
                        If RadioButtonSelectSentence.Checked Then
                            WizardControlField.SelectedIndex = 7
                        Else
                            WizardControlField.SelectedIndex = 6
                        End If
                    Case "Text"
                        e.Cancel = True
                        If RadioButtonSelectText.Checked Then
                            WizardControlField.SelectedIndex = 10
                        Else
                            WizardControlField.SelectedIndex = 9
                        End If
                    ' e.Cancel was already set above, so this jump also replaces the default move.
                    Case "Miscellaneous"
                        WizardControlField.SelectedIndex = 1
                End Select

            Case 12  ' Finish

        End Select
    End Sub


    ''' <summary>
    ''' Routes forward by page index: setting e.Cancel stops the default one-page step, and
    ''' SelectedIndex jumps instead. Choice pages cancel only when their select radio button is
    ''' checked. Otherwise the default step moves to the next index, which is the matching Create
    ''' page (2 to 3, 5 to 6, 8 to 9).
    ''' </summary>
    Protected Overrides Sub OnNextClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Select Case WizardControlField.SelectedIndex
            Case 0 '     Welcome
            ' Worksheets branches on the category recorded by TreeViewWorksheetsAfterSelect.
            ' Miscellaneous goes straight to the options page (11) because it needs no data file.
            Case 1 '     Worksheets
                e.Cancel = True
                Select Case m_WorksheetType
                    Case "Word List"
                        WizardControlField.SelectedIndex = 2

                    Case "Sentence"
                        WizardControlField.SelectedIndex = 5

                    Case "Text"
                        WizardControlField.SelectedIndex = 8

                    Case "Miscellaneous"
                        WizardControlField.SelectedIndex = 11

                End Select

            Case 2  '    WordlistChoice
                If RadioButtonSelectWordlist.Checked Then
                    e.Cancel = True
                    WizardControlField.SelectedIndex = 4
                End If

            Case 3  '    WordlistCreate
                ' The grid's CellValueChanged handler enables Next even when a cell is edited back
                ' to blank, so the grid is checked again here. If no cell holds text, the page
                ' stays put and Next stays disabled until another edit.
                If Not HasData(DataGridViewWords) Then
                    ShowWarningMessage("No data has been entered.")
                    m_DoneWordlistCreate = False
                    WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
                    e.Cancel = True
                    Exit Sub
                Else
                    e.Cancel = True
                    WizardControlField.SelectedIndex = 11
                End If

            ' A select page can be left only after a list item was picked, because Next stays
            ' disabled until the list's SelectedIndexChanged handler runs.
            Case 4 '    WordlistSelect
                e.Cancel = True
                WizardControlField.SelectedIndex = 11

            Case 5 '    SentenceChoice
                If RadioButtonSelectSentence.Checked Then
                    e.Cancel = True
                    WizardControlField.SelectedIndex = 7
                End If

            Case 6 '    SentenceCreate
                If Not HasData(DataGridViewSentences) Then
                    ShowWarningMessage("No data has been entered.")
                    m_DoneSentenceCreate = False
                    WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
                    e.Cancel = True
                    Exit Sub
                Else
                    e.Cancel = True
                    WizardControlField.SelectedIndex = 11
                End If

            Case 7 '    SentenceSelect
                e.Cancel = True
                WizardControlField.SelectedIndex = 11

            Case 8 '    TextChoice
                If RadioButtonSelectText.Checked Then
                    e.Cancel = True

                    WizardControlField.SelectedIndex = 10
                End If

            ' No content check is needed here: RichTextBoxSelectionTextChanged keeps Next disabled
            ' while the text is blank.
            Case 9 '    TextCreate
                e.Cancel = True
                WizardControlField.SelectedIndex = 11

            Case 10 '   TextSelect
                e.Cancel = True
                WizardControlField.SelectedIndex = 11

            ' The options page always leads to Finish.
            Case 11 '   WorksheetOptions
                e.Cancel = True
                WizardControlField.SelectedIndex = 12

            Case 12 '    Finish
        End Select
    End Sub

#End Region

#Region "   Utility Methods"

    ''' <summary>
    ''' Clears the list first, so a call with a bad folder leaves the list empty. GetFileNames
    ''' returns Nothing both for an unreadable folder and when no file matches, and in both cases
    ''' nothing is added. The wait cursor is reset in Finally even if listing throws.
    ''' </summary>
    Private Shared Sub ShowFiles(ByVal directory As String, ByVal listBoxFiles As ListBox, ByVal extension As String)
        Dim fileNames As String()
        Dim count As Integer

        Try
            Cursor.Current = Cursors.WaitCursor

            ' Add file names to list box
            listBoxFiles.Items.Clear()
            fileNames = GetFileNames(directory, extension)
            If Not (fileNames Is Nothing) Then
                If fileNames.Length > 0 Then
                    For count = 0 To fileNames.Length - 1
                        listBoxFiles.Items.Add(fileNames(count))
                    Next
                End If
            End If

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns the bare names, with extension removed, of files whose Extension equals the given
    ''' one. It returns Nothing when the folder cannot be read or no file matches, never an empty
    ''' array. The array grows by one element through ReDim Preserve for each match.
    ''' </summary>
    Private Shared Function GetFileNames(ByVal directory As String, ByVal extension As String) As String()
        Dim sourceDirectory As IO.DirectoryInfo
        Dim filesInDirectory As IO.FileInfo()
        Dim file As IO.FileInfo
        Dim fileNames As String()
        Dim count As Integer

        sourceDirectory = New IO.DirectoryInfo(directory)

        ' Get file names from the folder that have the given extension.
        filesInDirectory = Nothing
        fileNames = Nothing
        Try
            filesInDirectory = sourceDirectory.GetFiles()
        Catch e1 As ArgumentNullException
            Return Nothing
        Catch e2 As IO.DirectoryNotFoundException
            Return Nothing
        Catch e3 As Security.SecurityException
            Return Nothing
        Catch e4 As NotSupportedException
            Return Nothing
        End Try

        ' The extension is removed by cutting the last four characters, which fits the
        ' four-character extensions passed in (".vwl", ".vsc", ".rtf"). For example, "Animals.vwl"
        ' becomes "Animals".
        For Each file In filesInDirectory
            If file.Extension = extension Then
                ' Add an item to the file names
                ReDim Preserve fileNames(count)
                ' Remove the file extension
                fileNames(count) = file.Name.Substring(0, file.Name.Length - 4)
                count = count + 1
            End If
        Next

        Return fileNames

    End Function

    ''' <summary>
    ''' Unlike ShowFiles, this keeps each name's extension and accepts both .txt and .rtf files, so
    ''' OnFinishClick can use the list text directly as the file name. A folder that cannot be read
    ''' leaves the list cleared and empty. The early Exit Sub still runs the outer Finally, which
    ''' restores the cursor.
    ''' </summary>
    Public Shared Sub ShowTextFiles(ByVal directory As String, ByVal listBoxFiles As ListBox)
        Dim sourceDirectory As IO.DirectoryInfo
        Dim filesInDirectory As IO.FileInfo()
        Dim file As IO.FileInfo

        Try
            Cursor.Current = Cursors.WaitCursor

            sourceDirectory = New IO.DirectoryInfo(directory)

            listBoxFiles.Items.Clear()

            filesInDirectory = Nothing
            Try
                filesInDirectory = sourceDirectory.GetFiles()
            Catch e1 As ArgumentNullException
                Exit Sub
            Catch e2 As IO.DirectoryNotFoundException
                Exit Sub
            Catch e3 As Security.SecurityException
                Exit Sub
            Catch e4 As NotSupportedException
                Exit Sub
            End Try

            ' Add file names to list box
            For Each file In filesInDirectory
                If (file.Extension = ".txt") Or (file.Extension = ".rtf") Then
                    listBoxFiles.Items.Add(file.Name)
                End If
            Next

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes the word grid to a new, uniquely named .vwl file in the word lists folder. It returns
    ''' that file name with its extension, not the full path, or String.Empty when the folder,
    ''' stream or writer cannot be obtained. A blank name falls back to "My Word List", and
    ''' GetFileName adds a number if that name is taken.
    ''' </summary>
    Private Function SaveWordlist(ByVal fileName As String) As String
        Dim wordlistDirectory As String

        ' Determine if the wordlist directory exists
        wordlistDirectory = AcquireWordlistFolder()
        If wordlistDirectory = Nothing Then
            Return String.Empty
        End If

        If fileName.Trim = String.Empty Then
            fileName = "My Word List"
        End If

        ' Get an available file name.
        fileName = GetFileName(wordlistDirectory, fileName, ".vwl")

        Dim filePath As String
        filePath = wordlistDirectory & "\" & fileName

        Dim fs As FileStream = Nothing
        Dim xmlWriter As XmlTextWriter = Nothing
        Try

            fs = OpenFileStreamWrite(filePath, False)
            If fs Is Nothing Then
                Return String.Empty
            End If

            xmlWriter = GetNewXmlTextWriter(fs)

            If xmlWriter Is Nothing Then
                Return String.Empty
            End If

            xmlWriter.WriteStartElement("Wordlist", "Schoolhouse Technologies")

            ' Only rows with a non-empty first (Word) column become Item elements. The new-row
            ' placeholder and rows with a blank word are skipped, even if their other cells hold
            ' data.
            For Each dgvr As DataGridViewRow In DataGridViewWords.Rows
                If dgvr.IsNewRow Then
                    Continue For
                Else

                    If dgvr.Cells.Item(0).Value Is Nothing Then
                        Continue For
                    Else
                        If dgvr.Cells.Item(0).Value.ToString <> String.Empty Then
                            xmlWriter.WriteStartElement("Item")

                            ' Each of the four fields is written even when missing. A column index
                            ' beyond the grid's columns raises ArgumentOutOfRangeException, and an
                            ' empty cell's Nothing value raises NullReferenceException on
                            ' ToString; both cases write an empty element. So every Item has Word,
                            ' Level, Classification and Clue, in that order.
                            Try
                                xmlWriter.WriteElementString("Word", dgvr.Cells.Item(0).Value.ToString())
                            Catch e1 As ArgumentOutOfRangeException
                                xmlWriter.WriteElementString("Word", "")
                            Catch e2 As NullReferenceException
                                xmlWriter.WriteElementString("Word", "")
                            End Try

                            Try
                                xmlWriter.WriteElementString("Level", dgvr.Cells.Item(1).Value.ToString())
                            Catch e1 As ArgumentOutOfRangeException
                                xmlWriter.WriteElementString("Level", "")
                            Catch e2 As NullReferenceException
                                xmlWriter.WriteElementString("Level", "")
                            End Try

                            Try
                                xmlWriter.WriteElementString("Classification", dgvr.Cells.Item(2).Value.ToString())
                            Catch e1 As ArgumentOutOfRangeException
                                xmlWriter.WriteElementString("Classification", "")
                            Catch e2 As NullReferenceException
                                xmlWriter.WriteElementString("Classification", "")
                            End Try

                            Try
                                xmlWriter.WriteElementString("Clue", dgvr.Cells.Item(3).Value.ToString())
                            Catch e1 As ArgumentOutOfRangeException
                                xmlWriter.WriteElementString("Clue", "")
                            Catch e2 As NullReferenceException
                                xmlWriter.WriteElementString("Clue", "")
                            End Try

                            xmlWriter.WriteEndElement()
                        End If
                    End If

                End If

            Next dgvr

            'this puts the closing Wordlist element tag
            xmlWriter.WriteEndElement()

            xmlWriter.WriteEndDocument()
            xmlWriter.Flush()

            ' The Finally block still runs after this Return, closing the writer and then the
            ' stream.
            Return fileName
        Finally
            ' Closing the writer flushes any remaining output; an IOException at that point is
            ' shown to the user as a warning.
            If xmlWriter IsNot Nothing Then
                Try
                    xmlWriter.Close()
                Catch e As IO.IOException
                    ShowWarningMessage("File could not be saved. " & e.Message)
                End Try
                xmlWriter = Nothing
            End If

            If fs IsNot Nothing Then
                fs.Close()
                fs.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True at the first cell in any data row whose value, read as a String and trimmed, is
    ''' non-empty. The new-row placeholder is skipped, and a grid of only blank or whitespace cells
    ''' gives False. For example, a row with Word "  " and Clue "red" returns True because of the
    ''' Clue cell.
    ''' </summary>
    Private Shared Function HasData(ByVal gridView As DataGridView) As Boolean
        For Each dgvr As DataGridViewRow In gridView.Rows
            If dgvr.IsNewRow Then
            Else
                For Each dgvc As DataGridViewCell In dgvr.Cells
                    If dgvc.Value IsNot Nothing Then
                        If CType(dgvc.Value, String).Trim <> String.Empty Then
                            Return True
                        End If
                    End If
                Next
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the configured word lists folder if it exists. Otherwise it asks the user to pick
    ''' one, saves the choice to MySettings.AppSettings.WordlistsFolder and returns it, or returns
    ''' Nothing if the dialog is cancelled. Callers test the result with = Nothing, which in VB is
    ''' also true for an empty string. The dialog reappears on each call while the folder is missing
    ''' and the user keeps cancelling.
    ''' </summary>
    Private Shared Function AcquireWordlistFolder() As String
        Dim folder As String
        Dim result As DialogResult

        ' Determines if the wordlist folder exists.
        folder = FolderFileUtilities.AcquireWordlistsFolder()
        If Directory.Exists(folder) Then
            Return folder
        End If

        ' Open a folder browser dialog so that the user can find the wordlist folder.

        Using fbd As New FolderBrowserDialog()

            fbd.Description = "Your word lists folder could not be accessed. Please select a word lists folder."
            result = fbd.ShowDialog

            If result = DialogResult.OK Then
                folder = fbd.SelectedPath
                MySettings.AppSettings.WordlistsFolder = folder
                fbd.Dispose()
                Return folder
            Else
                Return Nothing
            End If
        End Using

    End Function

    ''' <summary>
    ''' Follows the same pattern as AcquireWordlistFolder for the sentence collections folder,
    ''' saving a picked folder to SentenceCollectionsFolder.
    ''' </summary>
    Private Shared Function AcquireSentenceCollectionsFolder() As String
        Dim folder As String
        Dim result As DialogResult

        ' Determines if the sentence collections folder exists.
        folder = FolderFileUtilities.AcquireSentenceCollectionsFolder()
        If Directory.Exists(folder) Then
            Return folder
        End If

        ' Open a folder browser dialog so that the user can find the sentence collections folder.

        Using fbd As New FolderBrowserDialog()

            fbd.Description = "Your sentence collections folder could not be accessed. Please select a sentence collections folder."
            result = fbd.ShowDialog

            If result = DialogResult.OK Then
                folder = fbd.SelectedPath
                MySettings.AppSettings.SentenceCollectionsFolder = folder
                fbd.Dispose()
                Return folder
            Else
                Return Nothing
            End If
        End Using

    End Function

    ''' <summary>
    ''' Follows the same pattern for the text files folder, saving a picked folder to
    ''' TextFilesFolder.
    ''' </summary>
    Private Shared Function AcquireTextFilesFolder() As String
        Dim folder As String
        Dim result As DialogResult

        ' Determines if the text files folder exists.
        folder = FolderFileUtilities.AcquireTextFilesFolder()
        If Directory.Exists(folder) Then
            Return folder
        End If

        ' Open a folder browser dialog so that the user can find the text files folder.

        Using fbd As New FolderBrowserDialog()

            fbd.Description = "Your text files folder could not be accessed. Please select a text files folder."
            result = fbd.ShowDialog

            If result = DialogResult.OK Then
                folder = fbd.SelectedPath
                MySettings.AppSettings.TextFilesFolder = folder
                fbd.Dispose()
                Return folder

            Else
                Return Nothing
            End If
        End Using

    End Function

    ''' <summary>
    ''' Writes each sentence grid row with a non-empty first cell as an Item element under a
    ''' Sentences root, in a new uniquely named .vsc file. It returns the file name with its
    ''' extension, or String.Empty on failure. A blank name falls back to "My Sentence Collection".
    ''' </summary>
    Private Function SaveSentenceCollection(ByVal fileName As String) As String
        Dim sentenceColllectionsDirectory As String

        ' Determine if the sentence collections directory exists
        sentenceColllectionsDirectory = AcquireSentenceCollectionsFolder()
        If DirectoryExists(sentenceColllectionsDirectory) <> String.Empty Then
            Return String.Empty
        End If

        If fileName.Trim = String.Empty Then
            fileName = "My Sentence Collection"
        End If

        ' Get an available file name.
        fileName = GetFileName(sentenceColllectionsDirectory, fileName, ".vsc")

        ' Create the file
        Dim filePath As String
        filePath = sentenceColllectionsDirectory & "\" & fileName

        '  Need to dispose of fs below
        Dim fs As FileStream = Nothing
        Dim xmlWriter As XmlTextWriter = Nothing
        Try

            fs = OpenFileStreamWrite(filePath, False)
            If fs Is Nothing Then
                Return String.Empty
            End If

            xmlWriter = GetNewXmlTextWriter(fs)
            If xmlWriter Is Nothing Then
                Return String.Empty
            End If

            xmlWriter.WriteStartElement("Sentences", "Schoolhouse Technologies")

            For Each dgvr As DataGridViewRow In DataGridViewSentences.Rows
                ' A NullReferenceException while reading a row skips only that row, so one bad row
                ' does not stop the remaining rows from being written.
                Try
                    If dgvr.IsNewRow Then
                        Continue For
                    Else
                        If dgvr.Cells.Item(0).Value Is Nothing Then
                            Continue For
                        Else
                            If dgvr.Cells.Item(0).Value.ToString <> String.Empty Then
                                xmlWriter.WriteElementString("Item", dgvr.Cells.Item(0).Value.ToString())
                            End If
                        End If
                    End If
                Catch e1 As NullReferenceException
                    Continue For
                End Try
            Next dgvr

            xmlWriter.WriteEndElement()
            xmlWriter.WriteEndDocument()
            xmlWriter.Flush()

            Return fileName

        Finally
            If xmlWriter IsNot Nothing Then
                Try
                    xmlWriter.Close()
                Catch e As IO.IOException
                    ShowWarningMessage("File could not be saved. " & e.Message)
                End Try
                xmlWriter = Nothing
            End If

            If fs IsNot Nothing Then
                fs.Close()
                fs.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Saves the rich text box content as RTF to a new, uniquely named .rtf file in the text files
    ''' folder and returns that file name. It returns String.Empty when the folder or stream is
    ''' unavailable or when SaveFile fails; a SaveFile failure also shows a warning. A blank name
    ''' falls back to "My Text Selection".
    ''' </summary>
    Private Function SaveTextFile(ByVal fileName As String) As String
        Dim textSelectionDirectory As String

        ' Determine if the text files directory exists
        textSelectionDirectory = AcquireTextFilesFolder()
        If DirectoryExists(textSelectionDirectory) <> String.Empty Then
            Return String.Empty
        End If

        If fileName.Trim = String.Empty Then
            fileName = "My Text Selection"
        End If

        ' Get an available file name.
        fileName = GetFileName(textSelectionDirectory, fileName, ".rtf")

        ' Save the text file.

        Dim filePath As String
        filePath = textSelectionDirectory & "\" & fileName

        ' Applying Arial 12 to the whole text before saving makes the saved file use one font,
        ' whatever fonts were pasted in. This also changes how the text looks in the box.
        RichTextBoxSelection.SelectAll()
        RichTextBoxSelection.SelectionFont = FontUtilities.GetSafeFont("Arial", 12, Drawing.FontStyle.Regular)

        Dim fs As FileStream = Nothing
        Try

            fs = OpenFileStreamWrite(filePath, False)
            If fs Is Nothing Then
                Return String.Empty
            End If

            Try
                RichTextBoxSelection.SaveFile(fs, RichTextBoxStreamType.RichText)
            Catch e1 As ArgumentException
                ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & e1.Message)
                Return String.Empty
            Catch e2 As IO.IOException
                ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & e2.Message)
                Return String.Empty
            End Try

        Finally

            If fs IsNot Nothing Then
                fs.Close()
                fs.Dispose()
            End If
        End Try

        ' Reached only when SaveFile succeeded; Finally has already closed the stream.
        Return fileName
    End Function

    ''' <summary>
    ''' Appends " 1", " 2" and so on to the trimmed suggested name until it matches no existing
    ''' name, then adds the extension. Existing names come from GetFileNames, which considers only
    ''' files with this extension and strips it. For example, with "My Word List" and "My Word List
    ''' 1" present, the name becomes "My Word List 1", the scan restarts and matches again, and the
    ''' result is "My Word List 2.vwl".
    ''' </summary>
    Private Shared Function GetFileName(ByVal directory As String, ByVal suggestedName As String, ByVal extension As String) As String
        Dim existingFiles() As String = GetFileNames(directory, extension)
        Dim count, duplicateCount As Integer
        Dim existingFile As String = String.Empty
        Dim theFileName As String = suggestedName.Trim

        ' Check for duplicate file name

        If Not existingFiles Is Nothing AndAlso existingFiles.Length > 0 Then
            For count = 0 To existingFiles.Length - 1
                existingFile = existingFiles(count).ToString
                If theFileName = existingFile Then
                    ' A match raises the suffix number, and the loop is then sent back to index 0
                    ' (Next adds 1 to -1), because a file earlier in the array may match the new
                    ' candidate.
                    duplicateCount += 1
                    theFileName = suggestedName.Trim & " " & duplicateCount
                    ' Restart the check from the first file
                    count = -1
                End If
            Next
        End If

        ' Add the file extension and return the file name.

        theFileName += extension

        Return theFileName
    End Function

#End Region

#Region "   SetupActivitiesTreeView"

    ''' <summary>
    ''' Builds the full activity tree: four root categories with image index 1 and activity leaves
    ''' with image index 0. The root texts must stay exactly "Miscellaneous", "Sentence", "Text" and
    ''' "Word List", because TreeViewWorksheetsAfterSelect copies the root text into
    ''' m_WorksheetType, which the navigation and Finish code match against. Each leaf's text
    ''' becomes the activity name.
    ''' </summary>
    Private Sub SetupActivitiesTreeView()
        Dim nMisc = New TreeNode("Miscellaneous", 1, 1)
        Dim nMiscLetterPatterns = New TreeNode("Letter Patterns", 0, 0)
        nMisc.Nodes.Add(nMiscLetterPatterns)
        TreeViewWorksheets.Nodes.Add(nMisc)

        Dim nSentence = New TreeNode("Sentence", 1, 1)
        Dim nSentenceMissingWords = New TreeNode("Missing Words", 0, 0)
        nSentence.Nodes.Add(nSentenceMissingWords)
        Dim nSentenceScrambledSentences = New TreeNode("Scrambled Sentences", 0, 0)
        nSentence.Nodes.Add(nSentenceScrambledSentences)
        Dim nSentenceSentenceFinishers = New TreeNode("Sentence Finishers", 0, 0)
        nSentence.Nodes.Add(nSentenceSentenceFinishers)
        Dim nSentenceShortAnswer = New TreeNode("Short Answer", 0, 0)
        nSentence.Nodes.Add(nSentenceShortAnswer)
        Dim nSentenceSpellingHunt = New TreeNode("Spelling Hunt", 0, 0)
        nSentence.Nodes.Add(nSentenceSpellingHunt)
        TreeViewWorksheets.Nodes.Add(nSentence)

        Dim nText = New TreeNode("Text", 1, 1)
        Dim nTextCloze = New TreeNode("Cloze", 0, 0)
        nText.Nodes.Add(nTextCloze)
        Dim nTextCryptogram = New TreeNode("Cryptogram", 0, 0)
        nText.Nodes.Add(nTextCryptogram)
        Dim nTextMissingLettersInText = New TreeNode("Missing Letters in Text", 0, 0)
        nText.Nodes.Add(nTextMissingLettersInText)
        Dim nTextMixedUpText = New TreeNode("Mixed-Up Text", 0, 0)
        nText.Nodes.Add(nTextMixedUpText)
        Dim nTextPunctuation = New TreeNode("Punctuation", 0, 0)
        nText.Nodes.Add(nTextPunctuation)
        Dim nTextSpellingQuest = New TreeNode("Spelling Quest", 0, 0)
        nText.Nodes.Add(nTextSpellingQuest)
        Dim nTextWordCounts = New TreeNode("Word Counts", 0, 0)
        nText.Nodes.Add(nTextWordCounts)
        TreeViewWorksheets.Nodes.Add(nText)

        Dim nWordList = New TreeNode("Word List", 1, 1)
        Dim nWordListAlphabetSoup = New TreeNode("Alphabet Soup", 0, 0)
        nWordList.Nodes.Add(nWordListAlphabetSoup)
        Dim nWordListAlphabeticalOrder = New TreeNode("Alphabetical Order", 0, 0)
        nWordList.Nodes.Add(nWordListAlphabeticalOrder)
        Dim nWordListCrossword = New TreeNode("Crossword", 0, 0)
        nWordList.Nodes.Add(nWordListCrossword)
        Dim nWordListDecoding = New TreeNode("Decoding", 0, 0)
        nWordList.Nodes.Add(nWordListDecoding)
        Dim nWordListFramework = New TreeNode("Framework", 0, 0)
        nWordList.Nodes.Add(nWordListFramework)
        Dim nWordListHiddenLetters = New TreeNode("Hidden Letters", 0, 0)
        nWordList.Nodes.Add(nWordListHiddenLetters)
        Dim nWordListLined = New TreeNode("Lined", 0, 0)
        nWordList.Nodes.Add(nWordListLined)
        Dim nWordListMagicSquare = New TreeNode("Magic Square", 0, 0)
        nWordList.Nodes.Add(nWordListMagicSquare)
        Dim nWordListMatching = New TreeNode("Matching", 0, 0)
        nWordList.Nodes.Add(nWordListMatching)
        Dim nWordListMissingLetters = New TreeNode("Missing Letters", 0, 0)
        nWordList.Nodes.Add(nWordListMissingLetters)
        Dim nWordListMultipleChoice = New TreeNode("Multiple Choice", 0, 0)
        nWordList.Nodes.Add(nWordListMultipleChoice)
        Dim nWordListSecretTrails = New TreeNode("Secret Trails", 0, 0)
        nWordList.Nodes.Add(nWordListSecretTrails)
        Dim nWordListSpellingChallenge = New TreeNode("Spelling Challenge", 0, 0)
        nWordList.Nodes.Add(nWordListSpellingChallenge)
        Dim nWordListStudySheet = New TreeNode("Study Sheet", 0, 0)
        nWordList.Nodes.Add(nWordListStudySheet)
        Dim nWordListSpiral = New TreeNode("Spiral", 0, 0)
        nWordList.Nodes.Add(nWordListSpiral)
        Dim nWordListWordJumbles = New TreeNode("Word Jumbles", 0, 0)
        nWordList.Nodes.Add(nWordListWordJumbles)
        Dim nWordListWordLinks = New TreeNode("Word Links", 0, 0)
        nWordList.Nodes.Add(nWordListWordLinks)
        Dim nWordListWordSearch = New TreeNode("Word Search", 0, 0)
        nWordList.Nodes.Add(nWordListWordSearch)
        Dim nWordListWordShapes = New TreeNode("Word Shapes", 0, 0)
        nWordList.Nodes.Add(nWordListWordShapes)
        TreeViewWorksheets.Nodes.Add(nWordList)

    End Sub

    ''' <summary>
    ''' Builds the reduced tree used when MyGlobalVariables.Light is set: one activity each under
    ''' Sentence and Text, two under Word List, and no Miscellaneous category.
    ''' </summary>
    Private Sub SetupActivitiesTreeViewLight()
        Dim nSentence = New TreeNode("Sentence", 1, 1)
        Dim nSentenceScrambledSentences = New TreeNode("Scrambled Sentences", 0, 0)
        nSentence.Nodes.Add(nSentenceScrambledSentences)
        TreeViewWorksheets.Nodes.Add(nSentence)

        Dim nText = New TreeNode("Text", 1, 1)
        Dim nTextMissingLettersInText = New TreeNode("Missing Letters in Text", 0, 0)
        nText.Nodes.Add(nTextMissingLettersInText)
        TreeViewWorksheets.Nodes.Add(nText)

        Dim nWordList = New TreeNode("Word List", 1, 1)
        Dim nWordListStudySheet = New TreeNode("Study Sheet", 0, 0)
        nWordList.Nodes.Add(nWordListStudySheet)
        Dim nWordListWordSearch = New TreeNode("Word Search", 0, 0)
        nWordList.Nodes.Add(nWordListWordSearch)
        TreeViewWorksheets.Nodes.Add(nWordList)

    End Sub

    ''' <summary>
    ''' Finds the selected node's text, skipping children drawn in GrayText, and returns without
    ''' loading when nothing or only a category node is selected. Otherwise it loads that activity
    ''' into FormWorkspace and refreshes its menu. Case Nothing also matches the initial empty
    ''' string, because VB treats Nothing as equal to "" in string comparisons.
    ''' </summary>
    Private Sub SelectActivities()
        Dim selectedText As String = String.Empty
        Dim activityText As String
        Dim root As TreeNode
        Dim child As TreeNode

        For Each root In TreeViewWorksheets.Nodes
            If root.IsSelected Then
                selectedText = root.Text
            End If

            For Each child In root.Nodes
                If child.ForeColor.Equals(SystemColors.GrayText) = False Then
                    If child.IsSelected Then
                        selectedText = child.Text
                    End If
                End If
            Next
        Next

        Select Case selectedText
            Case "Word List"
                Return
            Case "Text"
                Return
            Case "Sentence"
                Return
            Case "Miscellaneous"
                Return
            Case Nothing
                Return
        End Select

        ' Reached only when a non-grayed activity node is selected, so SelectedNode is that node.
        activityText = TreeViewWorksheets.SelectedNode.Text

        Cursor.Current = Cursors.WaitCursor
        FormWorkspace.LoadActivity(activityText, "", 4)
        FormWorkspace.MenuUpdate()
        Cursor.Current = Cursors.Default

    End Sub

#End Region

#Region "   Finish Button Event Handler"

    ' When the wizard is finished, store the user's choices in the options and close the dialog with an OK result.
    Protected Overrides Sub OnFinishClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Cursor.Current = Cursors.WaitCursor

            '   Save user selected word list, sentence collection, or text selection (if necessary)
            Select Case m_WorksheetType
                ' In select mode, DataFilePath is the list item plus the extension that ShowFiles
                ' stripped. In create mode, it is whatever the save method returned, which is
                ' String.Empty if saving failed. In both cases it is a file name without its
                ' folder.
                Case "Word List"
                    If RadioButtonSelectWordlist.Checked Then
                        _options.DataFilePath = CStr(ListBoxWordlistFiles.SelectedItem) & ".vwl"
                    Else
                        _options.DataFilePath = SaveWordlist(TextBoxWordlistName.Text.Trim())
                    End If

                Case "Sentence"
                    If RadioButtonSelectSentence.Checked Then
                        ' Sentence collection list items also lack their extension, so ".vsc" is
                        ' appended.
                        _options.DataFilePath = CStr(ListBoxSentenceCollections.SelectedItem) & ".vsc"
                    Else
                        _options.DataFilePath = SaveSentenceCollection(TextBoxSentenceCollectionName.Text.Trim())
                    End If

                Case "Text"
                    If RadioButtonSelectText.Checked Then
                        ' The list shows the names with their extensions (.rtf or .txt).
                        _options.DataFilePath = CStr(ListBoxTextSelections.SelectedItem)
                    Else
                        _options.DataFilePath = SaveTextFile(TextBoxTextSelectionName.Text.Trim())
                    End If

                ' Miscellaneous needs no data file, so DataFilePath keeps whatever value the
                ' Options object already held.
                Case "Miscellaneous"
            End Select

            ' Save user specified title and activity name
            _options.ActivityName = m_WorksheetName
            _options.WorksheetTitle = TextBoxWorksheetTitle.Text
            _options.ShowWordBank = 2

            ' Set before DialogResult: Mono closes the dialog as soon as DialogResult is set.
            m_Finished = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

#Region "   Worksheet Selections Event Handlers"

    ''' <summary>
    ''' Runs after any tree selection. Selecting a category node exits at once and leaves Next and
    ''' the flags unchanged. Selecting a non-grayed activity records its root as m_WorksheetType and
    ''' its text as m_WorksheetName, enables Next and marks the Worksheets page done. A grayed
    ''' activity leaves selectedText empty and is ignored.
    ''' </summary>
    Private Sub TreeViewWorksheetsAfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewWorksheets.AfterSelect
        Dim selectedText As String = String.Empty
        Dim activityText As String
        Dim root As TreeNode
        Dim child As TreeNode

        For Each root In TreeViewWorksheets.Nodes
            If root.IsSelected Then
                selectedText = root.Text
                Exit Sub
            End If

            For Each child In root.Nodes
                If child.ForeColor.Equals(SystemColors.GrayText) = False Then
                    If child.IsSelected Then

                        selectedText = child.Text
                        m_WorksheetType = root.Text
                        ' Exit For leaves only the inner loop; the outer loop keeps scanning
                        ' roots, but no other node can be selected at the same time.
                        Exit For
                    End If
                End If
            Next
        Next

        ' No activity in either tree setup has a category's name, so in practice only the empty
        ' case returns here.
        Select Case selectedText
            Case "Word List"
                Return
            Case "Text"
                Return
            Case "Sentence"
                Return
            Case "Miscellaneous"
                Return
            Case String.Empty
                Return
        End Select

        activityText = selectedText
        m_WorksheetName = activityText

        WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes

        m_DoneWorksheetSelect = True
    End Sub

#End Region

#Region "   Word List Selection Event Handlers"

    ''' <summary>
    ''' Any selection change, including the first one, unlocks Next; OnWizardPageEnter uses the flag
    ''' to keep Next unlocked when the user returns to this page.
    ''' </summary>
    Private Sub ListBoxWordlistFilesSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxWordlistFiles.SelectedIndexChanged
        WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
        m_DoneWordlistSelect = True
    End Sub

#End Region

#Region "   Word List Edit Event Handlers"

    ''' <summary>
    ''' Any edit, even one that leaves a cell blank, enables Next; OnNextClick's HasData check
    ''' catches an all-blank grid.
    ''' </summary>
    Private Sub DataGridViewWordsCellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridViewWords.CellValueChanged
        WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
        m_DoneWordlistCreate = True
    End Sub

    ''' <summary>
    ''' Rows.Count includes the new-row placeholder when the grid shows one, so fewer than two rows
    ''' then means no data rows remain, and Next is locked again.
    ''' </summary>
    Private Sub DataGridViewWordsRowsRemoved(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs) Handles DataGridViewWords.RowsRemoved
        If DataGridViewWords.Rows.Count < 2 Then
            WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
            m_DoneWordlistCreate = False
        End If
    End Sub

#End Region

#Region "   Sentences Edit Event Handlers"

    ''' <summary>
    ''' Follows the same rule as the word grid: any edit unlocks Next, and HasData rechecks the grid
    ''' on Next.
    ''' </summary>
    Private Sub DataGridViewSentencesCellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridViewSentences.CellValueChanged
        WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
        m_DoneSentenceCreate = True
    End Sub

    ''' <summary>
    ''' Follows the same placeholder-aware count as the word grid: fewer than two rows locks Next
    ''' again.
    ''' </summary>
    Private Sub DataGridViewSentencesRowsRemoved(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs) Handles DataGridViewSentences.RowsRemoved
        If DataGridViewSentences.Rows.Count < 2 Then
            WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
            m_DoneSentenceCreate = False
        End If
    End Sub

#End Region

#Region "   Sentence Collection Event Handlers"

    Private Sub ListBoxSentenceCollectionsSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxSentenceCollections.SelectedIndexChanged
        WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
        m_DoneSentenceSelect = True
    End Sub

#End Region

#Region "   Text Selection Event Handlers"

    ''' <summary>
    ''' Unlike the grids, the text page checks its content on every change, which is why OnNextClick
    ''' does not check it again.
    ''' </summary>
    Private Sub RichTextBoxSelectionTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBoxSelection.TextChanged
        ' Enable/Disable Next Button
        If RichTextBoxSelection.Text.Trim() <> String.Empty Then
            WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
            m_DoneTextCreate = True
        Else
            WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.No
            m_DoneTextCreate = False
        End If
    End Sub

    ''' <summary>
    ''' As with the other lists, any selection unlocks Next and marks the page done.
    ''' </summary>
    Private Sub ListBoxTextSelectionsSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxTextSelections.SelectedIndexChanged
        WizardControlField.EnableNextButton = Crownwood.DotNetMagic.Controls.Status.Yes
        m_DoneTextSelect = True
    End Sub

#End Region

#Region "   DataGridViews Cell Formatting"

    Private Sub DataGridViewWordsCellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DataGridViewWords.CellFormatting
        ' Change the color of the selected cell.
        ' Note: The deselected cell is handled by the DataGridView AlternatingRowsDefaultCellStyle settings.
        ' This is necessary to handle changing the selected color for a cell that has already been selected.

        If DataGridViewWords.CurrentCell Is Nothing Then Exit Sub

        ' Only the cell at both the current row and the current column gets the system highlight.
        ' Every other cell gets the grid's default selection colours, so earlier selected cells do
        ' not keep the highlight.
        If e.RowIndex = DataGridViewWords.CurrentCell.RowIndex And _
            e.ColumnIndex = DataGridViewWords.CurrentCell.ColumnIndex Then
            e.CellStyle.SelectionBackColor = SystemColors.Highlight
            e.CellStyle.SelectionForeColor = SystemColors.HighlightText
        Else
            e.CellStyle.SelectionBackColor = DataGridViewWords.DefaultCellStyle.SelectionBackColor
            e.CellStyle.SelectionForeColor = DataGridViewWords.DefaultCellStyle.SelectionForeColor
        End If
    End Sub

    ''' <summary>
    ''' Deleting a row asks for confirmation. Answering No cancels the deletion, so the row stays
    ''' and RowsRemoved does not fire.
    ''' </summary>
    Private Sub DataGridViewWordsUserDeletingRow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DataGridViewWords.UserDeletingRow
        If ShowYesNoMessage(My.Resources.MessageDeleteSelectedRows) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
        End If
    End Sub


    Private Sub DataGridViewSentencesCellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DataGridViewSentences.CellFormatting
        ' Change the color of the selected cell.
        ' Note: The deselected cell is handled by the DataGridView AlternatingRowsDefaultCellStyle settings.
        ' This is necessary to handle changing the selected color for a cell that has already been selected.

        If DataGridViewSentences.CurrentCell Is Nothing Then Exit Sub

        ' Applies the same current-cell highlight rule as the word grid.
        If e.RowIndex = DataGridViewSentences.CurrentCell.RowIndex And _
            e.ColumnIndex = DataGridViewSentences.CurrentCell.ColumnIndex Then
            e.CellStyle.SelectionBackColor = SystemColors.Highlight
            e.CellStyle.SelectionForeColor = SystemColors.HighlightText
        Else
            e.CellStyle.SelectionBackColor = DataGridViewSentences.DefaultCellStyle.SelectionBackColor
            e.CellStyle.SelectionForeColor = DataGridViewSentences.DefaultCellStyle.SelectionForeColor
        End If
    End Sub

    ''' <summary>
    ''' Applies the same delete confirmation as the word grid.
    ''' </summary>
    Private Sub DataGridViewSentencesUserDeletingRow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DataGridViewSentences.UserDeletingRow
        If ShowYesNoMessage(My.Resources.MessageDeleteSelectedRows) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
        End If
    End Sub

#End Region

#Region "   Selection Name Event Handlers"

    ''' <summary>
    ''' Shared by all three name boxes. Marking the key as handled stops characters that Windows
    ''' does not allow in file names from being typed, because the typed name becomes part of the
    ''' file name in SaveWordlist, SaveSentenceCollection and SaveTextFile.
    ''' </summary>
    Private Sub TextBoxFileNameKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles TextBoxWordlistName.KeyPress, TextBoxSentenceCollectionName.KeyPress, TextBoxTextSelectionName.KeyPress
        Dim illegalCharacters() As Char = {"\"c, "/"c, _
                                        ":"c, "*"c, _
                                        "?"c, "<"c, _
                                        ">"c, "|"c, _
                                        """"c}

        Dim count As Integer

        For count = 0 To illegalCharacters.Length - 1
            If e.KeyChar = illegalCharacters(count) Then
                ShowWarningMessage(My.Resources.MessageIllegalFileNameCharacter)
                e.Handled = True
            End If
        Next
    End Sub

#End Region

End Class
