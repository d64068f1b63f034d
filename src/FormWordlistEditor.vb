' Hosts a word list editor in a four-column grid of word, level, classification and clue, with
' commands to create, open, combine, save, import, export, print and spell-check lists, or to
' build one from a text file. Lists are stored as XML .vwl files through SaveData and
' OpenWordlist, and are exchanged as delimited text through ExportData and
' ImportDelimitedTextFile. Clues can be picked from a pipe-delimited dictionary that is loaded
' into m_MasterDictionary at start-up. DocumentChanged and CurrentFilePath decide whether
' OkToClose prompts and whether Save must go through Save As. m_BlockGridEvents keeps the grid
' handlers from counting bulk loads as edits; it starts True and Load clears it last, while
' BeginPrint resets the paging fields that PrintPage advances page by page.
Imports Keyoti.RapidSpell
Imports System.ComponentModel

Public Class FormWordlistEditor

#Region "Class Variables"
    ''' <summary>
    ''' Gate read by the grid event handlers: while True, edits, sorts and row removals do not mark
    ''' the document changed or toggle menus. It starts True so events raised while the form is
    ''' built and loaded are ignored, and the Load handler clears it as its last step. The bulk
    ''' loaders set it around their row adds.
    ''' </summary>
    Private m_BlockGridEvents As Boolean = True

    ''' <summary>
    ''' Filled by OpenDictionary with one two-element array per slot: index 0 is the word and index
    ''' 1 its definition, split from one pipe-delimited line. The whole array is handed to the
    ''' dictionary clue form. An upper bound of 65842 gives 65843 slots.
    ''' </summary>
    Private m_MasterDictionary(65842)() As String                   'Holds all the words and definitions
    ''' <summary>
    ''' Each of these four folder fields is seeded from the wordlists folder at Load and then
    ''' changes separately: the save folder after Save As, the open folder after the open dialog,
    ''' the import folder after an import (export also starts there), and the distiller folder after
    ''' a distill.
    ''' </summary>
    Private m_CurrentSaveFolder As String = String.Empty            'Last folder used to save a wordlist
    Private m_CurrentOpenFolder As String = String.Empty            'Last folder opened a wordlist
    Private m_CurrentImportFolder As String = String.Empty          'Last folder used to import
    Private m_CurrentMagicDistillerFolder As String = String.Empty  'Last folder to the magic distiller wordlist source
    ''' <summary>
    ''' Backing field for CurrentFilePath; empty means the list has no file yet.
    ''' </summary>
    Private _currentFilePath As String = String.Empty
    Private _documentChanged As Boolean
    Private _changesSavedToWordList As Boolean
    ''' <summary>
    ''' Printing state that BeginPrint sets and PrintPage carries from one page call to the next:
    ''' the text layout for headers and cells, the sum of grid column widths used to scale columns
    ''' to the page, the next grid row to print, whether a page header must come first, and the
    ''' number shown in the footer.
    ''' </summary>
    Private m_StringFormat As StringFormat
    Private m_TotalWidth As Int32
    Private m_RowPosition As Int32
    Private m_IsNewPage As Boolean
    Private m_PageNumber As Int32
#End Region

#Region "Properties"
    ''' <summary>
    ''' Path of the .vwl file the grid was loaded from or last saved to. Empty sends Save through
    ''' Save As and leaves the printed page title blank. Combined opens, imports and distilled lists
    ''' reset it to empty.
    ''' </summary>
    Public Property CurrentFilePath() As String
        Get
            Return _currentFilePath
        End Get
        Set(ByVal value As String)
            _currentFilePath = value
        End Set
    End Property    'Holds current path/filename

    ''' <summary>
    ''' True while the grid holds edits that are not yet written. OkToClose offers to save only
    ''' while this is True; the grid handlers set it, and saving, opening and New clear it.
    ''' </summary>
    Public Property DocumentChanged() As Boolean
        Get
            Return _documentChanged
        End Get
        Set(ByVal value As Boolean)
            _documentChanged = value
        End Set
    End Property    'Flag for any changes

    ''' <summary>
    ''' Set True by each successful SaveData.
    ''' </summary>
    Public Property ChangesSavedToWordList() As Boolean
        Get
            Return _changesSavedToWordList
        End Get
        Set(ByVal value As Boolean)
            _changesSavedToWordList = value
        End Set
    End Property


#End Region

#Region "New/Open/Save Wordlist"
    ''' <summary>
    ''' Fills every dictionary slot with two empty strings before anything else, so a slot that no
    ''' dictionary line reaches still holds a word and a definition rather than Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()                   'Initialize the form
        For i = 0 To m_MasterDictionary.GetLength(0) - 1
            m_MasterDictionary(i) = New String(1) {String.Empty, String.Empty}      'Sets up dictionary array
        Next
    End Sub

    ''' <summary>
    ''' Restores the window geometry, then loads the clue dictionary and the spelling dictionary,
    ''' then applies the font, the starting folders and the menu states from settings.
    ''' m_BlockGridEvents is cleared only at the end, so grid events raised while loading, including
    ''' a list opened before the form is shown, do not flag the document as changed.
    ''' </summary>
    Private Sub WordlistEditorLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Height = MySettings.AppSettings.WordlistEditorLocationSize.Height       'Set window size
        Me.Width = MySettings.AppSettings.WordlistEditorLocationSize.Width
        Me.Left = MySettings.AppSettings.WordlistEditorLocationSize.Left
        Me.Top = MySettings.AppSettings.WordlistEditorLocationSize.Top

        OpenDictionary()                                                            'Open the dictionary
        LoadSpellingDictionary(MySettings.AppSettings.SpellingDictionaryName)      'Load the spelling dictionary
        DataGridView1.Font = FontUtilities.AcquireDefaultEditorFont()               'Set font
        m_CurrentSaveFolder = FolderFileUtilities.AcquireWordlistsFolder()          'Set current folder path
        m_CurrentOpenFolder = m_CurrentSaveFolder
        m_CurrentImportFolder = m_CurrentSaveFolder
        m_CurrentMagicDistillerFolder = m_CurrentSaveFolder
        ToolStripMenuItemAutoCheckSpelling.Checked = MySettings.AppSettings.WordlistEditorAutoSpell
        RapidSpellAsYouType1.CheckAsYouType = ToolStripMenuItemAutoCheckSpelling.Checked
        ToolStripMenuItemAutoDictionary.Checked = MySettings.AppSettings.WordlistEditorAutoDictionary
        m_BlockGridEvents = False
    End Sub

    Private Sub ToolStripMenuItemNewClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNew.Click, ToolStripButtonNew.Click
        NewWordlist()                                                               'Create a new wrdlist
    End Sub

    Private Sub ToolStripMenuItemOpenClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOpen.Click, ToolStripButtonOpen.Click
        OpenDialog()                                                                'Open a wordlist
    End Sub

    Private Sub ToolStripMenuItemSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSave.Click, ToolStripButtonSave.Click
        SaveWordlist()                                                              'Save a wordlist
    End Sub

    Private Sub ToolStripMenuItemSaveAsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSaveAs.Click
        SaveWordlistAs()                                                            'Save a wordlist in a different location
    End Sub

    ''' <summary>
    ''' Shows the printer dialog over the shared PrintDocument1 and prints only on OK; the
    ''' BeginPrint and PrintPage handlers below produce the pages. A Win32Exception from Print is
    ''' caught and dropped, so the editor stays open without a message.
    ''' </summary>
    Private Sub ToolStripMenuItemPrintClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemPrint.Click
        Using printer As PrintDialog = New PrintDialog()        'Print a wordlist 
            printer.Document = PrintDocument1
            If printer.ShowDialog() = DialogResult.OK Then
                ' Mono's PrintDialog wraps the document's controller, which a preview may have left there.
                PrintDocument1.PrintController = New Printing.StandardPrintController
                Try
                    PrintDocument1.Print()
                Catch ex As Win32Exception
                End Try
            End If
        End Using
    End Sub

    Private Sub ToolStripMenuItemPrintPreviewClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemPrintPreview.Click
        Using previewer As PrintPreviewDialog = New PrintPreviewDialog      'Print preview dialog
            previewer.Document = PrintDocument1
            ' Preview uses the same PrintDocument. BeginPrint resets its state, so a later print
            ' still starts from the first row.
            ' Mono's preview draws through a controller of its own only if the document holds no
            ' controller that a print dialog or an earlier preview left.
            PrintDocument1.PrintController = New Printing.StandardPrintController
            previewer.ShowDialog()
        End Using
    End Sub

    Private Sub ToolStripMenuItemExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExit.Click
        Close()                                      'Close the application
    End Sub

    Private Sub ToolStripMenuItemAddItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Not implemented
    End Sub

#End Region

#Region "Edit Menu"

    Private Sub ToolStripMenuItemCutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCut.Click, ToolStripButtonCut.Click
        TextEdit("Cut")                                             'Cuts selected text 
    End Sub

    Private Sub ToolStripMenuItemCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCopy.Click, ToolStripButtonCopy.Click
        TextEdit("Copy")                                            'Copies selected text
    End Sub

    Private Sub ToolStripMenuItemPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemPaste.Click, ToolStripButtonPaste.Click
        TextEdit("Paste")                                           'Pastes copied text
    End Sub

    Private Sub ToolStripButtonInsertRowClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemInsertRow.Click, ToolStripButtonInsertRow.Click
        InsertRow()                                                 'Insert a row in the wordlist grid
    End Sub

    Private Sub ToolStripMenuItemDeleteSelectedRowsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemDeleteSelectedRows.Click, ToolStripButtonDeleteSelectedRows.Click
        DeleteSelectedRows()                                        'Deletes rows selected in the wordlist grid
    End Sub

    Private Sub ToolStripMenuItemFillDownClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFillDown.Click, ToolStripButtonFillDown.Click
        FillDown()                                                  'Move a value down a column
    End Sub

#End Region

#Region "Tools Menu"

    Private Sub ToolStripMenuItemCheckSpellingClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCheckSpelling.Click, ToolStripButtonSpellchecker.Click
        CheckSpelling()                                             'Check spelling of word column
    End Sub

    ''' <summary>
    ''' Applies the menu item's checked state to the as-you-type checker and stores it in settings
    ''' so the next Load restores it.
    ''' </summary>
    Private Sub ToolStripMenuItemAutoCheckSpellingClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAutoCheckSpelling.Click
        RapidSpellAsYouType1.CheckAsYouType = ToolStripMenuItemAutoCheckSpelling.Checked    'Turn the spell checker on or off
        MySettings.AppSettings.WordlistEditorAutoSpell = ToolStripMenuItemAutoCheckSpelling.Checked
    End Sub

    ''' <summary>
    ''' On OK the chosen dictionary replaces the current one for as-you-type checking;
    ''' LoadSpellingDictionary also stores the name in settings.
    ''' </summary>
    Private Sub ToolStripMenuItemSpellingDictionaryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSpellingDictionary.Click
        Using dlg As FormDictionarySelect = New FormDictionarySelect        'Dictionary select 
            Dim res As DialogResult = dlg.ShowDialog()
            If res = DialogResult.OK Then LoadSpellingDictionary(dlg.DictionaryName)
        End Using
    End Sub

    Private Sub ToolStripMenuItemThesaurusClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemThesaurus.Click, ToolStripButtonThesaurus.Click
        Using dlg As FormThesaurus = New FormThesaurus                      'Thesaurus
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub ToolStripMenuItemDictionaryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemDictionary.Click
        ShowDictionary()                                            'Show the dictionary searcher dialog
    End Sub

    ''' <summary>
    ''' CellEnter reads this option when it decides whether entering the clue column opens the
    ''' dictionary.
    ''' </summary>
    Private Sub ToolStripMenuItemAutoDictionaryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAutoDictionary.Click
        MySettings.AppSettings.WordlistEditorAutoDictionary = ToolStripMenuItemAutoDictionary.Checked   'Sets automatic search in the dictionary for clues
    End Sub

    Private Sub ToolStripMenuItemImportListClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemImportList.Click
        ImportDelimitedTextFile()                                           'Import a text file as a wordlist
    End Sub

    Private Sub ToolStripMenuItemExportListClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExportList.Click
        ExportWordlist()                                                    'Export a wordlist as a text file using the current delimiter
    End Sub

    Private Sub ToolStripMenuItemMagicDistillerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMagicDistiller.Click
        MagicDistiller()                                                        'Create a wordlist from text
    End Sub

    Private Sub ToolStripMenuItemSearchClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSearch.Click
        DoSearch()                                                              'Do a search
    End Sub

    Private Sub ToolStripMenuItemOptionsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOptions.Click
        ShowOptions()                                                           'Show editor options
    End Sub

    Private Sub ToolStripMenuItemHelpTopicsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHelpTopics.Click
        Help.ShowHelp(Me, Application.StartupPath & FormWorkspace.HelpFile, HelpNavigator.Topic, "/Word_List_Editor.htm") 'Load help
    End Sub

#End Region

#Region "Tools Menu Methods"

    ''' <summary>
    ''' After the options dialog returns OK, the grid font is read again from the editor font
    ''' setting; that is the only option this form applies.
    ''' </summary>
    Private Sub ShowOptions()
        Using dlg As FormEditorOptions = New FormEditorOptions
            Dim res As DialogResult = dlg.ShowDialog
            If res = DialogResult.OK Then
                Cursor.Current = Cursors.WaitCursor
                DataGridView1.Font = FontUtilities.AcquireDefaultEditorFont

                Cursor.Current = Cursors.Default
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Centers the search dialog over the editor by offsetting half the size difference: an editor
    ''' at Left 100 and Width 800, with a dialog Width 400, puts the dialog at Left 300. The dialog
    ''' receives this form as its constructor argument.
    ''' </summary>
    Private Sub DoSearch()
        Using frm As FormWordlistSearch = New FormWordlistSearch(Me)                    'Search wordlist
            frm.Left = Me.Left + ((Me.Width - frm.Width) \ 2)                     'Set window location
            frm.Top = Me.Top + ((Me.Height - frm.Height) \ 2)
            frm.ShowDialog()                                                    'Show dialog
        End Using
    End Sub

#End Region

#Region "Enable Menus"

    ''' <summary>
    ''' Cut, copy and paste act only while a cell is in edit mode, when the active control is that
    ''' cell's editing text box. The text box's text is then written back to the cell value, so the
    ''' result is in the cell even before editing ends.
    ''' </summary>
    Private Sub TextEdit(ByVal edit As String)
        Dim cell As DataGridViewCell = DataGridView1.CurrentCell
        If cell IsNot Nothing Then
            If cell.IsInEditMode Then
                Dim txtBox As TextBox = CType(Me.ActiveControl, TextBox)
                Select Case edit
                    Case "Cut"
                        txtBox.Cut()
                    Case "Copy"
                        txtBox.Copy()
                    Case "Paste"
                        txtBox.Paste()
                End Select
                cell.Value = txtBox.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the Save menu item and the Save toolbar button together. They are enabled after
    ''' changes and disabled after a save or a fresh open.
    ''' </summary>
    Public Sub EnableSaveMenu(ByVal enable As Boolean)
        ToolStripMenuItemSave.Enabled = enable                      'Controls enable state of save menu item
        ToolStripButtonSave.Enabled = enable
    End Sub

    ''' <summary>
    ''' Turns the row, print, spell-check, fill-down and export commands on or off together. They go
    ''' on whenever rows are added or a list is loaded, and off for a new empty list or when the
    ''' last row is removed.
    ''' </summary>
    Public Sub EnableGeneralMenu(ByVal enable As Boolean)         'Controls enable state of general menu items
        ToolStripMenuItemDeleteSelectedRows.Enabled = enable
        ToolStripButtonDeleteSelectedRows.Enabled = enable
        ToolStripMenuItemInsertRow.Enabled = enable
        ToolStripButtonInsertRow.Enabled = enable
        ToolStripMenuItemPrint.Enabled = enable
        ToolStripMenuItemPrintPreview.Enabled = enable
        ToolStripMenuItemCheckSpelling.Enabled = enable
        ToolStripButtonSpellchecker.Enabled = enable
        ToolStripButtonFillDown.Enabled = enable
        ToolStripMenuItemFillDown.Enabled = enable
        ToolStripMenuItemExportList.Enabled = enable
    End Sub

    ''' <summary>
    ''' Driven by CellBeginEdit and CellEndEdit, so the clipboard commands are available only while
    ''' a cell is being edited, which matches the edit-mode check in TextEdit.
    ''' </summary>
    Private Sub EnableEditMenu(ByVal enable As Boolean)             'Controls enable state of edit menu items
        ToolStripMenuItemCut.Enabled = enable
        ToolStripMenuItemCopy.Enabled = enable
        ToolStripMenuItemPaste.Enabled = enable
        ToolStripButtonCut.Enabled = enable
        ToolStripButtonCopy.Enabled = enable
        ToolStripButtonPaste.Enabled = enable
    End Sub

#End Region

#Region "Show Dictionary"

    ''' <summary>
    ''' Opens the dictionary clue form over the whole master dictionary with no starting word. An OK
    ''' result with a non-blank definition is written into the current row's clue cell through
    ''' InsertClue.
    ''' </summary>
    Private Sub ShowDictionary()
        Using frm As FormDictionaryClues = New FormDictionaryClues(m_MasterDictionary)      'Opens dictionary form
            Dim res As DialogResult = frm.ShowDialog()
            If res = System.Windows.Forms.DialogResult.OK Then                              'Load clues into grid
                If frm.Definition.Trim <> String.Empty Then InsertClue(frm.Definition)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Works like the parameterless overload, but the form starts from the given word; CellEnter
    ''' calls this with the current row's word.
    ''' </summary>
    Private Sub ShowDictionary(ByVal word As String)
        Using frm As FormDictionaryClues = New FormDictionaryClues(word, m_MasterDictionary)      'Opens dictionary form
            Dim res As DialogResult = frm.ShowDialog()
            If res = System.Windows.Forms.DialogResult.OK Then                                    'Load clues into grid
                If frm.Definition.Trim <> String.Empty Then InsertClue(frm.Definition)
            End If
        End Using
    End Sub

#End Region

#Region "Insert Clue"

    ''' <summary>
    ''' Writes the clue into column 3 of the current row, the column that SaveData stores as Clue.
    ''' Each guard returns quietly, so a call with a hidden, empty or unfocused grid does nothing.
    ''' </summary>
    Public Sub InsertClue(ByVal clue As String)
        If DataGridView1.Visible = False Then Exit Sub
        If DataGridView1.Columns.Count = 0 Then Exit Sub                    'Make sure there is a grid
        If DataGridView1.Rows.Count = 0 Then Exit Sub                       'And there is at least one row
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        DataGridView1.CurrentRow.Cells(3).Value = clue                      'Insert a clue into a cell
    End Sub

#End Region

#Region "Open Dictionary"

    ''' <summary>
    ''' Loads the clue dictionary from the Dictionaries folder under the application folder. Each
    ''' line is split on the pipe, and only a line with exactly two parts fills a slot: 'cat|a small
    ''' pet' stores 'cat' and 'a small pet'. A missing file or a failed open shows a warning and
    ''' leaves every slot empty.
    ''' </summary>
    Private Sub OpenDictionary()
        Dim dictFolder As String = Application.StartupPath & "\Dictionaries\dictionary.txt"
        Dim id As Int32
        If System.IO.File.Exists(dictFolder) Then
            Dim delimiter As String = "|"
            Dim str As String = String.Empty
            Dim words() As String
            Dim reader As System.IO.StreamReader
            Try
                reader = New System.IO.StreamReader(dictFolder, System.Text.Encoding.Default, True)
            Catch ex As ArgumentNullException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As ArgumentException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As NotSupportedException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As IO.DirectoryNotFoundException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As IO.FileNotFoundException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As IO.IOException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            End Try
            ' The slot index advances for every line read, so a line with one part or with three
            ' parts leaves its slot at the constructor's empty strings. Reading stops once
            ' ReadLine returns Nothing, which does not split into two parts. Lines past the last
            ' slot raise IndexOutOfRangeException; it is caught, so those lines are read and
            ' dropped.
            Do
                Try
                    str = reader.ReadLine            'Reads one word and definition 
                    words = Split(str, delimiter)
                    If words.Length = 2 Then
                        m_MasterDictionary(id)(0) = words(0)        'Puts the word in first part of the array
                        m_MasterDictionary(id)(1) = words(1)
                    End If
                Catch ex As IndexOutOfRangeException
                Finally
                    id += 1
                End Try
            Loop Until str Is Nothing                               'Stop when all have been read
            reader.Close()
        Else
            Utilities.ShowWarningMessage(My.Resources.MessageDictionaryDataFileCannotBeLocated)
        End If
    End Sub

#End Region

#Region "Save Wordlist"

    ''' <summary>
    ''' Closing goes ahead only when OkToClose agrees, and OkToClose may prompt to save. The
    ''' window's size and position are stored in settings only on a close that proceeds, so Load can
    ''' restore them next time.
    ''' </summary>
    Private Sub FormWordlistEditorFormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.FormClosing
        If OkToClose() Then
            e.Cancel = False
            MySettings.AppSettings.WordlistEditorLocationSize.Height = Me.Height
            MySettings.AppSettings.WordlistEditorLocationSize.Width = Me.Width
            MySettings.AppSettings.WordlistEditorLocationSize.Left = Me.Left
            MySettings.AppSettings.WordlistEditorLocationSize.Top = Me.Top
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when data was saved. With no file path the call goes through Save As;
    ''' otherwise it goes straight to SaveData. A declined CheckForData prompt or a failed save
    ''' falls out with the default False, and OkToClose takes that as a reason not to close.
    ''' </summary>
    Private Function SaveWordlist() As Boolean             'Saves the changed document to disk
        If Not CheckForData() Then Exit Function            'Make sure of data
        If Me.CurrentFilePath = String.Empty Then           'If the file is not named then use save as to save
            If SaveWordlistAs() Then Return True
        Else
            If SaveData(Me.CurrentFilePath) Then Return True
        End If
    End Function

    ''' <summary>
    ''' Asks for a .vwl name, starting in the last save folder, with the current file's name or a
    ''' generic first name as the default. On OK, the path, the save folder and the title are
    ''' updated before writing. After a successful write, every workspace activity of type Wordlist
    ''' reloads its data files, so each one sees the new list. A cancelled dialog returns False.
    ''' </summary>
    Private Function SaveWordlistAs() As Boolean                               'Saves the changed document to disk
        If Not CheckForData() Then Exit Function                            'Make sure of data
        Dim res As DialogResult
        Dim dlg As SaveFileDialog = New SaveFileDialog
        dlg.AddExtension = True
        dlg.ValidateNames = True
        If Me.CurrentFilePath = String.Empty Then                           'Set the filename
            dlg.FileName = "Word List 1"
        Else
            dlg.FileName = IO.Path.GetFileName(Me.CurrentFilePath)
        End If
        dlg.DefaultExt = ".vwl"
        dlg.Filter = "Word List (*.vwl)|*.vwl"
        dlg.InitialDirectory = m_CurrentSaveFolder
        res = dlg.ShowDialog()                                              'Display save file dialog
        If res = System.Windows.Forms.DialogResult.OK Then

            If dlg.FileName Is Nothing Then
                Return False
            Else
                Me.CurrentFilePath = dlg.FileName
                m_CurrentSaveFolder = IO.Path.GetDirectoryName(dlg.FileName)
                Me.Text = "Word Lists:  " & IO.Path.GetFileName(dlg.FileName)
            End If
        Else
            Return False
        End If
        dlg.Dispose()
        Utilities.PauseForEvents(100)
        If SaveData(Me.CurrentFilePath) Then                                     'Try to save to disk
            For Each act As Activity In FormWorkspace.Activities            'Update all lookup grids with wordlists
                If act.ActivityType = "Wordlist" Then act.RefreshDataFiles()        'Update the activities for the wordlist
            Next
            EnableSaveMenu(False)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes the grid as XML: a Wordlist root element in the given namespace, then one Item for
    ''' each row except the new row. Each Item holds Word, Level, Classification and Clue, taken
    ''' from cells 0 to 3 in that order. OpenWordlist reads files back through XmlUtilities with the
    ''' four values in the same positions. An IOException shows a warning and returns False. The
    ''' Finally block closes the writer and the stream on every path, including the early returns.
    ''' </summary>
    Private Function SaveData(ByVal filePath As String) As Boolean
        If filePath = String.Empty Then Return False
        Dim xmlText As System.Xml.XmlTextWriter = Nothing
        Dim fStream As System.IO.FileStream = Nothing
        Try
            Cursor.Current = Cursors.WaitCursor
            fStream = FolderFileUtilities.OpenFileStreamWrite(filePath, False)                    'Open the file stream
            If fStream Is Nothing Then Return False
            xmlText = FolderFileUtilities.GetNewXmlTextWriter(fStream)      'Create some writers to save to file
            If xmlText Is Nothing Then Return False
            ' Commits the cell being typed in, so its text is in the cell value before rows are
            ' written.
            If DataGridView1.IsCurrentCellInEditMode Then DataGridView1.EndEdit()  'End any edit
            xmlText.WriteStartElement("Wordlist", "Schoolhouse Technologies")   'Start the xml document
            For Each row As DataGridViewRow In DataGridView1.Rows                   'For every row in the grid
                Try
                    If row.IsNewRow Then Continue For
                    xmlText.WriteStartElement("Item")                           'Start an item element
                    ' A cell whose value is Nothing makes ToString throw NullReferenceException.
                    ' The catch writes an empty element instead, so every Item has all four
                    ' children; the same holds for the three cells below.
                    Try
                        xmlText.WriteElementString("Word", row.Cells(0).Value.ToString)             'Add the word
                    Catch ex As ArgumentOutOfRangeException
                        xmlText.WriteElementString("Word", "")
                    Catch ex As NullReferenceException
                        xmlText.WriteElementString("Word", "")
                    End Try
                    Try
                        xmlText.WriteElementString("Level", row.Cells(1).Value.ToString)            'Add the level
                    Catch ex As ArgumentOutOfRangeException
                        xmlText.WriteElementString("Level", "")
                    Catch ex As NullReferenceException
                        xmlText.WriteElementString("Level", "")
                    End Try
                    Try
                        xmlText.WriteElementString("Classification", row.Cells(2).Value.ToString)   'Add the classifier
                    Catch ex As ArgumentOutOfRangeException
                        xmlText.WriteElementString("Classification", "")
                    Catch ex As NullReferenceException
                        xmlText.WriteElementString("Classification", "")
                    End Try
                    Try
                        xmlText.WriteElementString("Clue", row.Cells(3).Value.ToString)              'Add the clue
                    Catch ex As ArgumentOutOfRangeException
                        xmlText.WriteElementString("Clue", "")
                    Catch ex As NullReferenceException
                        xmlText.WriteElementString("Clue", "")
                    End Try
                    xmlText.WriteEndElement()                                   'Close the element
                Catch ex As NullReferenceException
                End Try
            Next
            xmlText.WriteEndElement()                                           'End the document
            xmlText.WriteEndDocument()
            xmlText.Flush()
            ' Both flags change only after Flush, so a failure while writing leaves the list still
            ' marked unsaved.
            Me.ChangesSavedToWordList = True                                       'It is okay to send to database
            Me.DocumentChanged = False                                           'So document is unchanged
            EnableSaveMenu(False)
            Return True
        Catch ex As IO.IOException
            Utilities.ShowWarningMessage("File could not be saved. Reason: " & ex.Message)
        Finally
            If xmlText IsNot Nothing Then
                Try
                    xmlText.Close()                                                     'Close the xml writer
                Catch ex As IO.IOException

                End Try
                xmlText = Nothing
            End If
            If fStream IsNot Nothing Then
                fStream.Close()
                fStream.Dispose()
            End If
            Cursor.Current = Cursors.Default
        End Try
    End Function

#End Region

#Region "Export Wordlist"

    ''' <summary>
    ''' Asks for a .txt target, starting in the import folder, and hands the path to ExportData; the
    ''' chosen folder is not remembered.
    ''' </summary>
    Private Function ExportWordlist() As Boolean                             'Exports a delimited text file
        If Not CheckForData() Then Exit Function                 'Check for data
        Dim fileName As String = String.Empty
        Dim res As DialogResult
        Dim dlg As SaveFileDialog = New SaveFileDialog
        dlg.AddExtension = True
        dlg.ValidateNames = True
        dlg.DefaultExt = ".txt"
        dlg.Filter = "Text (*.txt)|*.txt"
        dlg.InitialDirectory = m_CurrentImportFolder
        res = dlg.ShowDialog
        If res = System.Windows.Forms.DialogResult.OK Then     'Show save dialog
            If dlg.FileName Is Nothing Then
                Return False
            End If
        Else
            Return False
        End If
        fileName = dlg.FileName
        dlg.Dispose()
        Me.Refresh()
        ExportData(fileName)                                         'Export data
    End Function

    ''' <summary>
    ''' Writes one line for each grid row except the new row, with cells 0 to 3 joined by the
    ''' delimiter from settings. CStr turns an empty cell into an empty string, so with ',' a row
    ''' with word 'cat', level '1', no classification and clue 'a pet' becomes 'cat,1,,a pet'. The
    ''' whole text is built in memory and written in one call, in the same column order that
    ''' ImportDelimitedTextFile reads for four-part lines.
    ''' </summary>
    Private Function ExportData(ByVal filePath As String) As Boolean
        If filePath = String.Empty Then Return False
        Try
            Dim delimiter, line As String
            Dim text As New System.Text.StringBuilder
            line = String.Empty
            delimiter = CStr(MySettings.AppSettings.Delimiter)
            Cursor.Current = Cursors.WaitCursor
            For Each row As DataGridViewRow In DataGridView1.Rows
                Try
                    If row.IsNewRow Then Continue For
                    line = CStr(row.Cells(0).Value) & delimiter & CStr(row.Cells(1).Value) & delimiter & CStr(row.Cells(2).Value) & delimiter & CStr(row.Cells(3).Value)
                    text.Append(line)
                    text.Append(vbNewLine)
                Catch ex As NullReferenceException
                End Try
            Next
            Dim writer As System.IO.StreamWriter = FolderFileUtilities.OpenStreamWriter(filePath, False)               'Open a text writer
            If writer IsNot Nothing Then                    'Write data
                writer.Write(text.ToString)
                Try
                    writer.Close()
                Catch ex As IO.IOException
                    Utilities.ShowWarningMessage("File could not be saved. " & ex.Message)
                    Return False
                End Try
            End If
            Return True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

#End Region

#Region "Open Wordlist"

    ''' <summary>
    ''' The prompt appears only when the grid has a row besides its last one, the new row, as the
    ''' print and fill-down loops also assume. Yes replaces the list, No appends the file's rows,
    ''' and Cancel stops. Appending skips OkToClose because no rows are discarded; replacing lets
    ''' the user save first.
    ''' </summary>
    Private Sub OpenDialog()                                   'Prompt to open a wordlist
        Dim file As String = String.Empty
        Dim append As Boolean
        Dim answer As DialogResult
        If DataGridView1.Rows.Count > 1 Then
            answer = Utilities.ShowYesNoCancelMessage(My.Resources.MessageCloseTheCurrentWordlist1 & ControlChars.CrLf & ControlChars.CrLf & My.Resources.MessageCloseTheCurrentWordlist2)
            Select Case answer
                Case DialogResult.Yes
                    append = False
                Case DialogResult.No
                    append = True
                Case DialogResult.Cancel
                    Return
            End Select
        End If
        If Not append Then
            If Not OkToClose() Then Exit Sub                'If ok show open dialog
        End If
        Dim res As DialogResult
        Dim dlg As OpenFileDialog = New OpenFileDialog
        dlg.ValidateNames = True
        dlg.InitialDirectory = m_CurrentOpenFolder
        dlg.Filter = "Word List (*.vwl)|*.vwl"
        res = dlg.ShowDialog()
        If res = System.Windows.Forms.DialogResult.OK Then
            If dlg.FileName Is Nothing Then
                Return
            Else
                file = dlg.FileName             'Get file path
            End If
        Else
            Return
        End If
        dlg.Dispose()
        Utilities.PauseForEvents(100)
        ' The Finally block remembers the folder and unblocks grid events on every path, including
        ' an exception from OpenWordlist.
        Try
            Cursor.Current = Cursors.WaitCursor
            OpenWordlist(file, append)          'open the wordlist
            If Not append Then Me.DocumentChanged = False 'Document is unchanged, a combined list is not
        Finally
            m_CurrentOpenFolder = IO.Path.GetDirectoryName(file)
            m_BlockGridEvents = False
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point for loading a .vwl file: a missing file returns silently and an
    ''' unreadable one shows a warning. Each collection entry is an ArrayList whose first four
    ''' values become word, level, classification and clue, trimmed. Replacing clears the grid and
    ''' records the path as current. Combining keeps the existing rows, marks the list changed and
    ''' clears the path, so the next Save goes through Save As rather than overwriting either source
    ''' file.
    ''' </summary>
    Public Sub OpenWordlist(ByVal filePath As String, ByVal combineCollections As Boolean)              'Open the wordlist
        If Not System.IO.File.Exists(filePath) Then Exit Sub
        Dim col As ArrayList = XmlUtilities.GetWordListCollection(filePath)
        Dim wordlist As ArrayList
        If col Is Nothing Then
            Utilities.ShowWarningMessage(My.Resources.MessageUnableToOpen & " " & filePath & ". " & My.Resources.MessageMayBeCorruptOrWrongFormat)  'Error message id file could not be opened
            Exit Sub
        End If
        Dim row As DataGridViewRow
        ' Blocks grid events so that adding the loaded rows does not flag the document as changed.
        ' A list opened before the form is shown leaves them blocked for Load to clear, because Mono
        ' raises RowsRemoved when the grid's handle is created.
        Dim blocked As Boolean = m_BlockGridEvents
        m_BlockGridEvents = True                                    'Stop any grid events

        If Not combineCollections Then DataGridView1.Rows.Clear()
        For ItemCount As Int32 = 0 To col.Count - 1
            wordlist = CType(col(ItemCount), ArrayList)
            row = New DataGridViewRow       'For every line in the wordlist

            row.CreateCells(DataGridView1)
            row.Cells(0).Value = CStr(wordlist(0)).Trim()
            row.Cells(1).Value = CStr(wordlist(1)).Trim()
            row.Cells(2).Value = CStr(wordlist(2)).Trim()
            row.Cells(3).Value = CStr(wordlist(3)).Trim()

            DataGridView1.Rows.Add(row)
        Next
        If Not combineCollections Then
            Me.DocumentChanged = False
            Me.EnableSaveMenu(False)
            Me.CurrentFilePath = filePath
            Me.Text = "Word Lists:  " & IO.Path.GetFileName(filePath)
        Else
            Me.DocumentChanged = True
            Me.EnableSaveMenu(True)
            Me.CurrentFilePath = String.Empty
            Me.Text = "Word Lists"
        End If
        EnableGeneralMenu(True)
        ' Restores the flag as it was at entry rather than clearing it, so a caller that already
        ' blocked events keeps them blocked.
        m_BlockGridEvents = blocked                                'Grid events as before
    End Sub

#End Region

#Region "Import Delimited Text File"

    ''' <summary>
    ''' Replaces or appends with the same Yes/No/Cancel meaning as OpenDialog, then reads the chosen
    ''' text file. Non-blank lines are collected first; each one is then split on the delimiter from
    ''' settings and mapped onto the four cells by its part count. The result is always an unnamed,
    ''' changed list, so it must be saved through Save As.
    ''' </summary>
    Private Sub ImportDelimitedTextFile()            'Import a text file
        Dim file As String = String.Empty
        Dim append As Boolean
        Dim answer As DialogResult
        If DataGridView1.Rows.Count > 1 Then
            answer = Utilities.ShowYesNoCancelMessage(My.Resources.MessageCloseTheCurrentCollection1 & ControlChars.CrLf & ControlChars.CrLf & My.Resources.MessageCloseTheCurrentCollection2)
            Select Case answer
                Case DialogResult.Yes
                    append = False
                Case DialogResult.No
                    append = True
                Case DialogResult.Cancel
                    Return
            End Select
        End If
        If Not append Then
            If Not OkToClose() Then Exit Sub                'If ok show open dialog
        End If
        Dim res As DialogResult
        Dim dlg As OpenFileDialog = New OpenFileDialog
        dlg.ValidateNames = True
        dlg.InitialDirectory = m_CurrentImportFolder
        dlg.Filter = "Text (*.txt)|*.txt"
        res = dlg.ShowDialog()
        If res = System.Windows.Forms.DialogResult.OK Then                  'Show open file dialog
            file = dlg.FileName
            If file Is Nothing Then
                Return
            End If
            dlg.Dispose()
            m_CurrentImportFolder = IO.Path.GetDirectoryName(file)
            Utilities.PauseForEvents(100)
            If Not append Then DataGridView1.Rows.Clear()
            Dim line As String
            Dim words As String()
            Dim counter As Int32
            Dim reader As System.IO.StreamReader
            Try
                reader = New System.IO.StreamReader(file, System.Text.Encoding.Default, True)
            Catch ex As ArgumentNullException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed)
                Exit Sub
            Catch ex As ArgumentException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed)
                Exit Sub
            Catch ex As NotSupportedException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed)
                Exit Sub
            Catch ex As IO.DirectoryNotFoundException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed)
                Exit Sub
            Catch ex As IO.FileNotFoundException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed)
                Exit Sub
            Catch ex As IO.IOException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed)
                Exit Sub
            End Try
            Cursor.Current = Cursors.WaitCursor
            ' Blocks grid events while rows are added; the changed flag and the menus are set
            ' explicitly once all rows are in.
            m_BlockGridEvents = True
            line = String.Empty
            words = Nothing
            Do
                Try
                    line = reader.ReadLine            'Reads one word and definition 
                    ' VB compares Nothing as equal to an empty string, so blank lines and the
                    ' final Nothing from ReadLine both fail this test and are not stored. The
                    ' array grows by one slot for each kept line.
                    If line <> String.Empty Then
                        ReDim Preserve words(counter)
                        words(counter) = line
                        counter += 1
                    End If
                Catch ex As IO.IOException
                    ' Reading stops at a read error, which would otherwise come again on every
                    ' pass.
                    Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed)
                    Exit Do
                Catch ex As OutOfMemoryException
                End Try
            Loop Until line Is Nothing
            reader.Close()
            ' No kept lines means an empty or all-blank file: events are unblocked and nothing is
            ' added.
            If words Is Nothing Then
                Cursor.Current = Cursors.Default
                m_BlockGridEvents = False
                Utilities.ShowWarningMessage("File has no readable data.")
                Exit Sub
            End If
            Dim delimiter As String = CStr(MySettings.AppSettings.Delimiter)
            Dim entries() As String
            ' The part count decides the mapping. Four parts fill word, level, classification and
            ' clue. More than four fill the same four cells and drop the rest. Three give word,
            ' classification and clue, leaving level blank. Two give word and clue, and one gives
            ' only the word. For example, 'cat,noun,a pet' with a comma delimiter puts 'cat' in
            ' cell 0, 'noun' in cell 2 and 'a pet' in cell 3.
            For i As Int32 = 0 To words.Length - 1  'For every line in the array
                entries = Split(words(i), delimiter)
                Dim r As New DataGridViewRow
                r.CreateCells(DataGridView1)
                Dim length As Int32 = entries.Length
                For x As Int32 = 0 To entries.Length - 1
                    If length > 4 Then
                        If x < 4 Then
                            r.Cells(x).Value = entries(x).Trim        'Stick word and definition into the array
                        End If
                    End If
                    If length = 4 Then
                        If x = 0 Then r.Cells(0).Value = entries(x).Trim 'word
                        If x = 1 Then r.Cells(1).Value = entries(x).Trim 'level
                        If x = 2 Then r.Cells(2).Value = entries(x).Trim 'classifier
                        If x = 3 Then r.Cells(3).Value = entries(x).Trim 'clue
                    End If
                    If length = 3 Then
                        If x = 0 Then r.Cells(0).Value = entries(x).Trim 'word
                        If x = 1 Then r.Cells(2).Value = entries(x).Trim 'classifier
                        If x = 2 Then r.Cells(3).Value = entries(x).Trim 'clue
                    End If
                    If length = 2 Then
                        If x = 0 Then r.Cells(0).Value = entries(x).Trim 'word
                        If x = 1 Then r.Cells(3).Value = entries(x).Trim 'clue
                    End If
                    If length = 1 Then
                        r.Cells(0).Value = entries(x).Trim 'word
                    End If
                Next
                DataGridView1.Rows.Add(r)                           'put word and definition in grid
            Next
            Me.CurrentFilePath = String.Empty
            Me.Text = "Word Lists"
            Me.DocumentChanged = True
            Me.EnableSaveMenu(True)
            Me.EnableGeneralMenu(True)
            Cursor.Current = Cursors.Default
            m_BlockGridEvents = False
        End If
    End Sub

#End Region

#Region "New Wordlist"

    ''' <summary>
    ''' Runs only after OkToClose allows it. Clearing the rows raises RowsRemoved, which marks the
    ''' list changed when events are not blocked, so the changed flag and the save menu are reset
    ''' after the clear, not before it.
    ''' </summary>
    Private Sub NewWordlist()                    'Creates a new, empty wordlist

        If Not OkToClose() Then
            Exit Sub
        Else
            DataGridView1.Rows.Clear()
            EnableSaveMenu(False)
            EnableGeneralMenu(False)
            Me.CurrentFilePath = String.Empty
            Me.DocumentChanged = False
            Me.Text = "Word Lists"
        End If

    End Sub

    ''' <summary>
    ''' Returns True when nothing is unsaved or the user chooses No. Yes returns whatever
    ''' SaveWordlist returns, so a cancelled Save As dialog or a declined empty-word prompt keeps
    ''' the current list open. Cancel, or any other result, returns False.
    ''' </summary>
    Public Function OkToClose() As Boolean          'Checks for changes before opening or closing
        If Not Me.DocumentChanged Then Return True
        Dim res As DialogResult
        res = Utilities.ShowYesNoCancelMessage(My.Resources.MessageSaveChangesToWordlist)
        Select Case res
            Case DialogResult.Yes
                If SaveWordlist() Then
                    Return True
                Else
                    Return False
                End If
            Case DialogResult.No
                Return True
            Case DialogResult.Cancel
                Return False
        End Select
    End Function

#End Region

#Region "Check Data for Changes"

    ''' <summary>
    ''' Fails with a warning only when the grid has no rows at all. Otherwise it looks for the first
    ''' non-new row whose word cell is Nothing or whitespace, stops there, and asks once whether to
    ''' save anyway: Yes returns True and No returns False. Level, classification and clue are not
    ''' checked.
    ''' </summary>
    Private Function CheckForData() As Boolean             'Checks for valid word and definition before saving
        If DataGridView1.Rows.Count < 1 Then
            Utilities.ShowWarningMessage(My.Resources.MessageNoItemsToSave)
            Return False
        End If

        Dim item As DataGridViewRow
        Dim word As String = String.Empty
        Dim wordEmpty As Boolean
        For Each item In DataGridView1.Rows
            If Not item.IsNewRow Then
                If item.Cells(0).Value IsNot Nothing Then
                    word = item.Cells(0).Value.ToString
                    If word.Trim() = String.Empty Then
                        wordEmpty = True
                        Exit For
                    End If
                Else
                    wordEmpty = True
                    Exit For
                End If
            End If
        Next
        If wordEmpty Then
            Dim answer As DialogResult
            answer = Utilities.ShowYesNoMessage("At least one row has no entry for word. Continue with save?")
            If answer = DialogResult.Yes Then
                Return True
            Else
                Return False
            End If
        End If
        Return True
    End Function

#End Region

#Region "Delete Selected Row"

    ''' <summary>
    ''' Walks the selection from its last index down, because each removal shrinks SelectedRows and
    ''' would shift the indexes still to visit. The new row is skipped, since the grid does not let
    ''' it be removed. Each removal raises RowsRemoved, which marks the list changed.
    ''' UserDeletingRow, and so its confirmation, is raised only for rows the user deletes in the
    ''' grid itself, not on this path.
    ''' </summary>
    Private Sub DeleteSelectedRows()        'Deletes selected rows from the grid
        For i As Int32 = DataGridView1.SelectedRows.Count - 1 To 0 Step -1
            Dim row As DataGridViewRow = DataGridView1.SelectedRows(i)
            If Not row.IsNewRow Then DataGridView1.Rows.Remove(row)
        Next
        DataGridView1.Refresh()
    End Sub

#End Region

#Region "Insert Row"

    ''' <summary>
    ''' Puts one blank row in front of the first entry of SelectedRows, and does nothing when no row
    ''' is selected. The changed flag is set here because an empty row changes no cell value.
    ''' </summary>
    Private Sub InsertRow()
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim newRow As New DataGridViewRow                       'Create a row
            newRow.CreateCells(DataGridView1)
            Dim selRow As DataGridViewRow = DataGridView1.SelectedRows(0)
            DataGridView1.Rows.Insert(selRow.Index, newRow)         'Insert the row in front of the selected row
            DataGridView1.Refresh()
            Me.DocumentChanged = True
        End If
    End Sub

#End Region

#Region "Fill Down"

    ''' <summary>
    ''' Copies the current cell's value into the same column of the current row and every row below
    ''' it, stopping before the last row, the grid's new row. With ten rows and the current row at
    ''' index 3, indexes 3 to 8 receive the value. Without a current row or cell, the
    ''' NullReferenceException is caught and nothing changes. Each assignment goes through
    ''' CellValueChanged, which marks the list changed.
    ''' </summary>
    Private Sub FillDown()                                          'Fill down a column in the grid
        Dim value As String = String.Empty
        Dim currentCell As DataGridViewCell = Me.DataGridView1.CurrentCell
        If currentCell IsNot Nothing Then
            value = CStr(currentCell.Value)                         'Get the value of the current cell
        End If
        Dim row, column As Int32
        Try
            row = DataGridView1.CurrentRow.Index
            column = Me.DataGridView1.CurrentCell.ColumnIndex
        Catch ex As NullReferenceException
            Exit Sub
        End Try

        For i As Int32 = row To Me.DataGridView1.Rows.Count - 2                 'All rows below the current value in same column are put into the new value
            Me.DataGridView1.Rows(i).Cells(column).Value = value
        Next
    End Sub

#End Region

#Region "Check Spelling"

    ''' <summary>
    ''' Runs only when the grid has a row besides the new row. The dialog gets the same language
    ''' parser and dictionary file as the as-you-type checker, plus the user dictionary from the
    ''' application data folder when that file exists, and it works on the grid directly. The save
    ''' menu is enabled afterwards whether or not anything was corrected.
    ''' </summary>
    Private Sub CheckSpelling()                                     'Performs spell check

        If DataGridView1.Rows.Count > 1 Then                       'Make sure there is data
            Using spellCheck As FormSpellCheck = New FormSpellCheck   'Show spell checker
                spellCheck.Spellchecker.LanguageParser = RapidSpellAsYouType1.LanguageParser
                spellCheck.Spellchecker.DictFilePath = RapidSpellAsYouType1.DictFilePath
                Dim uDict As String = FolderFileUtilities.AcquireApplicationDataFolder & "\user.dict"        'Add the user dictionary if it exists
                If System.IO.File.Exists(uDict) Then
                    spellCheck.Spellchecker.SetUserDictionary(uDict)
                End If
                spellCheck.DataGrid = DataGridView1
                spellCheck.ShowDialog()
            End Using
            EnableSaveMenu(True)
        End If
    End Sub

    ''' <summary>
    ''' Old highlights are cleared before the dictionary changes; the grid is then repainted and
    ''' every cell is checked again against the new dictionary. The name is stored in settings,
    ''' which Load passes back in next time.
    ''' </summary>
    Private Sub LoadSpellingDictionary(ByVal dictionaryName As String)
        Dim dictionaryPath As String = String.Empty
        RapidSpellAsYouType1.ClearAllHighlights()
        RapidSpellAsYouType1.DictFilePath = Utilities.GetSpellingDictionaryFilePath(dictionaryName)
        RapidSpellAsYouType1.LanguageParser = Utilities.GetSpellingLanguageType(dictionaryName)
        dictionaryPath = FolderFileUtilities.AcquireApplicationDataFolder & "\user.dict"
        If System.IO.File.Exists(dictionaryPath) Then
            RapidSpellAsYouType1.UserDictionaryFile = dictionaryPath
        End If
        DataGridView1.Refresh()
        RapidSpellAsYouType1.ForceCheckAll()
        MySettings.AppSettings.SpellingDictionaryName = dictionaryName
    End Sub

#End Region

#Region "Datagrid Events"

    ''' <summary>
    ''' Begin edit and end edit bracket the clipboard commands: they are enabled while a cell is
    ''' being edited and disabled again when editing ends.
    ''' </summary>
    Private Sub DataGridView1CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        If Not m_BlockGridEvents Then
            EnableEditMenu(True)
        End If
    End Sub

    Private Sub DataGridView1CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If Not m_BlockGridEvents Then
            EnableEditMenu(False)
        End If
    End Sub

    ''' <summary>
    ''' The place where a typed edit marks the list changed. It is blocked during bulk loads so that
    ''' loaded values do not count as edits.
    ''' </summary>
    Private Sub DataGridView1CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If Not m_BlockGridEvents Then
            Me.DocumentChanged = True
            EnableSaveMenu(True)
        End If
    End Sub

    ''' <summary>
    ''' Among the selected cells, only the current cell keeps the system highlight colors. The
    ''' others get the grid's default selection colors, so the cell with focus stands out in a
    ''' multi-cell selection.
    ''' </summary>
    Private Sub DataGridView1CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        If Not m_BlockGridEvents Then
            If Me.DataGridView1.CurrentCell Is Nothing = False Then
                If e.RowIndex = Me.DataGridView1.CurrentCell.RowIndex And e.ColumnIndex = Me.DataGridView1.CurrentCell.ColumnIndex Then
                    e.CellStyle.SelectionBackColor = SystemColors.Highlight
                    e.CellStyle.SelectionForeColor = SystemColors.HighlightText
                Else
                    e.CellStyle.SelectionBackColor = Me.DataGridView1.DefaultCellStyle.SelectionBackColor
                    e.CellStyle.SelectionForeColor = Me.DataGridView1.DefaultCellStyle.SelectionForeColor
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A sort reorders rows without changing any values, so it is marked as a change here; the next
    ''' save keeps the sorted order.
    ''' </summary>
    Private Sub DataGridView1Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
        If Not m_BlockGridEvents Then
            Me.DocumentChanged = True
            EnableSaveMenu(True)
        End If
    End Sub

    ''' <summary>
    ''' Draws the one-based row number in each row header, so row index 9 shows '10'; the current
    ''' row and the last row, the new row, are left unnumbered. The header column is widened when
    ''' the number's measured width plus 4 exceeds it, so a text 14 wide makes it at least 18. After
    ''' drawing, cell 1 of the current row is selected again on each such paint.
    ''' </summary>
    Private Sub DataGridView1RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        If Not m_BlockGridEvents Then
            If DataGridView1.Rows.Count = 0 Then Exit Sub
            If DataGridView1.CurrentRow Is Nothing Then Exit Sub
            If DataGridView1.CurrentRow.Index = e.RowIndex Then Exit Sub        'Don't paint the curent row
            If e.RowIndex = DataGridView1.RowCount - 1 Then Exit Sub           'Don't paint an incomplete row 
            Using brush As Brush = New SolidBrush(DataGridView1.RowHeadersDefaultCellStyle.ForeColor)
                Dim indexText As String = (e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture)
                Dim size As SizeF = e.Graphics.MeasureString(indexText, DataGridView1.Font)
                If DataGridView1.RowHeadersWidth < CType(size.Width + 4, Int32) Then
                    DataGridView1.RowHeadersWidth = CType(size.Width + 4, Int32)
                End If
                e.Graphics.DrawString(indexText, DataGridView1.Font, brush, e.RowBounds.Location.X + 1, e.RowBounds.Location.Y + 1)
            End Using
            If Me.DataGridView1.CurrentRow.Cells.Count > 0 Then
                Me.DataGridView1.CurrentRow.Cells(1).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the list changed for any removal while events are unblocked, and turns off the general
    ''' commands when no rows are left.
    ''' </summary>
    Private Sub DataGridView1RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DataGridView1.RowsRemoved
        If Not m_BlockGridEvents Then
            Me.DocumentChanged = True
            EnableSaveMenu(True)
            If Me.DataGridView1.Rows.Count = 0 Then
                EnableGeneralMenu(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs even while events are blocked, so loaded and imported rows also enable the general
    ''' commands.
    ''' </summary>
    Private Sub DataGridView1RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DataGridView1.RowsAdded
        EnableGeneralMenu(True)
    End Sub

    ''' <summary>
    ''' Entering the clue cell, column 3, opens the dictionary at the row's word when the
    ''' auto-dictionary option is on; a row with no word opens nothing. An OK choice fills that same
    ''' clue cell through InsertClue.
    ''' </summary>
    Private Sub DataGridView1CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        If e.ColumnIndex = 3 AndAlso ToolStripMenuItemAutoDictionary.Checked AndAlso DataGridView1.Rows(e.RowIndex).Cells(0).Value IsNot Nothing Then
            ShowDictionary(DataGridView1.Rows(e.RowIndex).Cells(0).Value.ToString)
        End If
    End Sub

#End Region

#Region "Magic Distiller"

    ''' <summary>
    ''' Builds a new list from the distinct words of a text file. Non-blank lines are trimmed and
    ''' joined, each after a comma, then split on spaces, punctuation, brackets, ampersands, quotes,
    ''' tabs and line breaks. Each piece is lower-cased and kept, in order of first appearance, when
    ''' it reaches the minimum length from settings and is not already in the list. The grid is
    ''' replaced by one row per kept word with the other cells empty, and the result is an unnamed,
    ''' changed list.
    ''' </summary>
    Private Sub MagicDistiller()
        Dim found As Boolean
        Dim loc, y, arrayUpperLimit As Int32
        Dim file As String = String.Empty
        Try
            If Not OkToClose() Then Exit Sub                'If ok show open dialog
            Dim dlg As OpenFileDialog = New OpenFileDialog
            dlg.ValidateNames = True
            dlg.InitialDirectory = m_CurrentMagicDistillerFolder
            dlg.Filter = "Text File (*.txt)|*.txt"
            If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                file = dlg.FileName
                If file Is Nothing Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
            dlg.Dispose()                               'dispose resources
            Utilities.PauseForEvents(100)
            Cursor.Current = Cursors.WaitCursor
            Dim reader As System.IO.StreamReader
            Try
                reader = New System.IO.StreamReader(file, System.Text.Encoding.Default, True)
            Catch ex As ArgumentNullException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As ArgumentException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As NotSupportedException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As IO.DirectoryNotFoundException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As IO.FileNotFoundException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As IO.IOException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            End Try
            Dim str As String = String.Empty
            Dim txt As String = String.Empty
            Dim delimit(0) As String
            Dim words As String = String.Empty
            Dim count As Int32
            Dim lineCount As Int32
            Do
                str = reader.ReadLine()
                If str Is Nothing = False Then
                    str = str.Trim                'Read text as words
                    If str <> String.Empty Then
                        ' The leading comma is itself a delimiter, so it separates the lines and
                        ' yields no empty word.
                        txt = txt & "," & str
                        lineCount += 1
                    End If
                End If
            Loop Until str Is Nothing
            reader.Close()
            'Get only one of each word
            Dim delimiters() As Char = New Char() {" "c, ","c, "."c, ":"c, ";"c, "?"c, "!"c, ")"c, "("c, "&"c, """"c, ControlChars.Tab, ControlChars.Lf, ControlChars.Cr}
            count = 0
            Dim minWordLength As Integer = MySettings.AppSettings.MagicDistillerMinChars
            Dim opening As Int32 = 0
            ' opening marks the start of the next piece and loc marks the next delimiter at or
            ' after it. Two delimiters in a row give loc equal to opening, and that empty piece is
            ' skipped. When no delimiter remains, loc becomes the text length, so the last piece
            ' is still taken.
            Do
                loc = txt.IndexOfAny(delimiters, opening)
                If loc = -1 Then loc = txt.Length
                If loc <> opening Then
                    words = txt.Substring(opening, loc - opening).ToLower(System.Globalization.CultureInfo.CurrentCulture)
                    If words.Length >= minWordLength Then
                        found = False
                        ' A linear scan of the words kept so far. Both sides are lower-cased, so
                        ' 'The' and 'the' count as one word.
                        For y = 0 To UBound(delimit) - 1
                            If words = delimit(y) Then found = True
                        Next
                        If Not found Then                     'Add each word to the list
                            ' The array is grown to count + 1 before slot count is filled, so it
                            ' always keeps one spare empty slot at the end; the scan above and the
                            ' fill loop below stop at UBound - 1 to leave it out. With a minimum
                            ' of 3, ',The cat. the dog' keeps 'the', 'cat' and 'dog' in slots 0 to
                            ' 2, with slot 3 spare and UBound 3.
                            ReDim Preserve delimit(count + 1)
                            delimit(count) = txt.Substring(opening, loc - opening).ToLower(System.Globalization.CultureInfo.CurrentCulture)
                            count += 1
                        End If
                    End If
                End If
                opening = loc + 1
            Loop Until opening >= txt.Length
            ' The grid is replaced outright; OkToClose at the start already offered to save the
            ' old list.
            DataGridView1.Rows.Clear()                                                  'Clear the grid
            Dim newRow As DataGridViewRow
            ' If no token qualifies, the bound stays 0, so no row is added.
            For count = 0 To UBound(delimit) - 1                                        'Fill grid with words
                newRow = New DataGridViewRow   'For every line in the wordlist
                newRow.CreateCells(DataGridView1)
                newRow.Cells(0).Value = String.Empty
                newRow.Cells(1).Value = String.Empty
                newRow.Cells(2).Value = String.Empty
                newRow.Cells(3).Value = String.Empty
                newRow.Cells(0).Value = CStr(delimit(count))
                Me.DataGridView1.Rows.Add(newRow)
            Next
            ' The result has no file, so Save goes through Save As; the source text's folder is
            ' remembered for the next distill.
            Me.CurrentFilePath = String.Empty
            m_CurrentMagicDistillerFolder = IO.Path.GetDirectoryName(file)
            Me.Text = "Word Lists"
            Me.DocumentChanged = True
            EnableSaveMenu(True)
            EnableGeneralMenu(True)
            m_BlockGridEvents = False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Printing"

    ''' <summary>
    ''' Runs at the start of every print or preview, so each run starts at row 0 on page 1 with a
    ''' header. The column widths are summed here for PrintPage to scale.
    ''' </summary>
    Private Sub PrintDocument1BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        m_StringFormat = New StringFormat()                                        ' Set format for PrintPage.
        m_StringFormat.Alignment = StringAlignment.Near
        m_StringFormat.LineAlignment = StringAlignment.Center
        m_StringFormat.Trimming = StringTrimming.EllipsisCharacter
        m_TotalWidth = 0                                                           ' Calculate the size of DataGridView.
        Dim column As DataGridViewColumn
        For Each column In DataGridView1.Columns
            m_TotalWidth += column.Width
        Next
        m_PageNumber = 1
        m_IsNewPage = True
        m_RowPosition = 0
    End Sub

    ''' <summary>
    ''' Called once per page. Column positions are recomputed on each call, and each column gets its
    ''' share of the page width: column width times margin width over the total. Columns 100, 50,
    ''' 150 and 200 wide (total 500) on a margin 650 wide become 130, 65, 195 and 260, with the
    ''' first starting 10 units left of the margin. Rows print from m_RowPosition up to, but not
    ''' including, the last row, the grid's new row.
    ''' </summary>
    Private Sub PrintDocument1PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        PrintUtilities.SetPrinterPageUnit(e.Graphics)
        Static x As Int32
        Static width As Int16
        Static headerBounds As ArrayList
        Static widthList As ArrayList
        Static columnTypes As ArrayList
        Static rowHeight As Int32
        ' Static locals keep their values between page calls, but these three lists are rebuilt on
        ' each page, and x is reset before each use.
        headerBounds = New ArrayList
        widthList = New ArrayList
        columnTypes = New ArrayList

        Dim nextRowHeight, top, left As Int32
        top = e.MarginBounds.Top
        left = e.MarginBounds.Left - 10
        For Each column As DataGridViewColumn In DataGridView1.Columns
            Try


                width = CType(Math.Floor(column.Width / CDbl(m_TotalWidth) * CDbl(m_TotalWidth) *
                                   (e.MarginBounds.Width / CDbl(m_TotalWidth))), Int16)
                headerBounds.Add(left)
                widthList.Add(width)
                columnTypes.Add(column.GetType)
                left += width
            Catch ex As NullReferenceException

            End Try
        Next
        ' Row height comes from the clue text wrapped to width plus 11; after the loop above,
        ' width holds the last column's width. A blank clue is measured as 'no value', so a row is
        ' at least one line tall, and every cell in the row uses that height.
        Dim clue As String = String.Empty
        While m_RowPosition < DataGridView1.Rows.Count - 1
            Try
                Dim row As DataGridViewRow = DataGridView1.Rows(m_RowPosition)
                If row Is Nothing Then Continue While

                clue = CStr(row.Cells(3).Value)
                If clue Is Nothing Then clue = String.Empty
                If clue.Trim() = String.Empty Then clue = "no value"
                rowHeight = StringUtilities.GetStringHeight(clue, DataGridView1.Font, width, StringAlignment.Near) + 11
                ' When the row would cross the bottom margin, the footer is drawn and the page
                ' ends with HasMorePages. m_RowPosition is not advanced, so the same row comes
                ' first on the next page, after a new header.
                If top + rowHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                    DrawFooter(e)
                    m_IsNewPage = True
                    m_PageNumber += 1
                    e.HasMorePages = True
                    Return
                End If
                ' A new page starts with the file name in bold just above the top margin, blank
                ' for an unnamed list. A gray header row with the column titles follows at the
                ' current row's height, before the first data row.
                If m_IsNewPage Then
                    Dim unitName As String = String.Empty

                    If Me.CurrentFilePath <> String.Empty Then
                        unitName = IO.Path.GetFileName(Me.CurrentFilePath)
                    End If

                    e.Graphics.DrawString(unitName, New Font(DataGridView1.Font, FontStyle.Bold), Brushes.Black,
                                          e.MarginBounds.Left - 10,
                                          e.MarginBounds.Top - e.Graphics.MeasureString(unitName,
                                                                                          New Font(DataGridView1.Font,
                                                                                          FontStyle.Bold),
                                                                                          e.MarginBounds.Width).Height - 13)
                    top = e.MarginBounds.Top
                    x = 0
                    For Each column As DataGridViewColumn In DataGridView1.Columns
                        Try
                            e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray),
                                New Rectangle(CType(headerBounds(x), Int32), top, CType(widthList(x), Int32), rowHeight))
                            e.Graphics.DrawRectangle(Pens.Black,
                                New Rectangle(CType(headerBounds(x), Int32), top, CType(widthList(x), Int32), rowHeight))
                            e.Graphics.DrawString(column.HeaderText, DataGridView1.ColumnHeadersDefaultCellStyle.Font,
                                New SolidBrush(DataGridView1.ColumnHeadersDefaultCellStyle.ForeColor),
                                New RectangleF(CType(headerBounds(x), Int32), top, CType(widthList(x), Int32), rowHeight),
                                m_StringFormat)
                            x += 1
                        Catch ex As NullReferenceException

                        End Try
                    Next
                    m_IsNewPage = False
                    top += rowHeight
                End If
                ' Each cell is drawn in its column's slot with its own inherited font and color,
                ' trimmed with an ellipsis by m_StringFormat, and boxed.
                x = 0
                For Each cell As DataGridViewCell In row.Cells
                    Try

                        e.Graphics.DrawString(CStr(cell.Value), cell.InheritedStyle.Font,
                                        New SolidBrush(cell.InheritedStyle.ForeColor), New RectangleF(CType(headerBounds(x), Int32), top, CType(widthList(x), Int32), rowHeight),
                                         m_StringFormat)
                        e.Graphics.DrawRectangle(Pens.Black,
                                                 New Rectangle(CType(headerBounds(x), Int32),
                                                               top,
                                                               CType(widthList(x), Int32),
                                                               rowHeight))
                        x += 1
                    Catch ex As NullReferenceException

                    End Try
                Next
                top += rowHeight
                m_RowPosition += 1
                x += 1
            Catch ex As NullReferenceException
            End Try
        End While
        ' Reached once all rows are printed: the last page gets its footer and printing stops.
        DrawFooter(e)
        e.HasMorePages = False
    End Sub

    Private Sub DrawFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim pageNumberText As String = "Page " & CStr(m_PageNumber)

        e.Graphics.DrawString(My.Application.Info.ProductName, DataGridView1.Font, Brushes.Black,
                                               e.MarginBounds.Left - 10 + (e.MarginBounds.Width - e.Graphics.MeasureString(My.Application.Info.ProductName, DataGridView1.Font,
                                                                                          e.MarginBounds.Width).Width),
                                              e.MarginBounds.Top + e.MarginBounds.Height + 7)
        e.Graphics.DrawString(Now.ToLongDateString & " " & Now.ToShortTimeString, DataGridView1.Font, Brushes.Black,
                                            e.MarginBounds.Left - 10,
                                              e.MarginBounds.Top + e.MarginBounds.Height + 7)
        e.Graphics.DrawString(pageNumberText, DataGridView1.Font, Brushes.Black,
                                            e.MarginBounds.Left - 10 + (e.MarginBounds.Width - e.Graphics.MeasureString(pageNumberText, DataGridView1.Font,
                                                                                          e.MarginBounds.Width).Width) / 2,
                                              e.MarginBounds.Top + e.MarginBounds.Height + 7)
    End Sub

#End Region

    ''' <summary>
    ''' Raised for each row the user deletes in the grid itself; answering No cancels the removal of
    ''' that row. Deletes made through DeleteSelectedRows do not pass through here.
    ''' </summary>
    Private Sub DataGridView1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
        Dim res As DialogResult = Utilities.ShowYesNoMessage("Remove the selected row(s)?")
        If res = System.Windows.Forms.DialogResult.No Then e.Cancel = True
    End Sub
End Class
