' Edits a sentence collection as a single-column grid. Rows come from an XML collection file or a
' plain text list, are edited in the grid with clipboard, row, spelling and thesaurus commands,
' and are written back as XML. Menu and toolbar handlers hand off to private routines that share
' two flags. m_DocumentChanged is set by grid events and cleared by a successful save or a
' replacing open. m_BlockGridEvents is raised around bulk loads and clears so the grid's own
' events don't mark the document changed. OkToClose is consulted before rows can be discarded, and
' printing runs as BeginPrint resetting page state, then PrintPage laying rows out page by page.
Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Text
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Keyoti.RapidSpell

Public Class FormSentenceEditor

#Region " Variables "
    ''' <summary>
    ''' Set by grid edits, row removal, sorting, insertion, combined opens and imports, and cleared
    ''' only by a successful save or a replacing open; OkToClose reads it to decide whether to offer
    ''' saving.
    ''' </summary>
    Private m_DocumentChanged As Boolean
    ''' <summary>
    ''' Starts True so grid events raised while the form is built and loaded are ignored; Load
    ''' clears it as its last step, and bulk operations set it around the changes they make
    ''' themselves.
    ''' </summary>
    Private m_BlockGridEvents As Boolean = True
    ''' <summary>
    ''' Each dialog kind remembers its own last folder; Load starts all three at the same folder.
    ''' </summary>
    Private m_CurrentOpenFolder As String = String.Empty
    Private m_CurrentSaveFolder As String = String.Empty
    Private m_CurrentImportFolder As String = String.Empty
    Private _currentFilePath As String = String.Empty

    ''' <summary>
    ''' Print state shared between BeginPrint, PrintPage and DrawFooter; BeginPrint resets it for
    ''' each print job, so a preview followed by a print both begin at page 1 and the first row.
    ''' </summary>
    Private m_StringFormat As StringFormat
    Private m_TotalWidth As Integer
    Private m_RowPosition As Integer
    Private m_IsNewPage As Boolean
    Private m_PageNumber As Integer
#End Region

#Region " Properties "
    ''' <summary>
    ''' An empty path means no file is behind the grid: Save then goes through Save As, and the
    ''' printed page header shows no name.
    ''' </summary>
    Public Property CurrentFilePath() As String
        Get
            Return _currentFilePath
        End Get
        Set(ByVal value As String)
            _currentFilePath = value
        End Set
    End Property

#End Region

#Region " Form and Menu Events "
    ''' <summary>
    ''' Restores the saved window bounds, points all file dialogs at the collections folder, applies
    ''' the spelling settings and editor font, and only then lets grid events through.
    ''' </summary>
    Private Sub SentenceEditorLoad(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Height = AppSettings.SentenceEditorLocationSize.Height
        Me.Width = AppSettings.SentenceEditorLocationSize.Width
        Me.Left = AppSettings.SentenceEditorLocationSize.Left
        Me.Top = AppSettings.SentenceEditorLocationSize.Top

        m_CurrentOpenFolder = AcquireSentenceCollectionsFolder()
        m_CurrentSaveFolder = m_CurrentOpenFolder
        m_CurrentImportFolder = m_CurrentOpenFolder

        ' spell checker
        ToolStripMenuItemAutoCheckSpelling.Checked = AppSettings.SentenceEditorAutoSpell
        RapidSpellAsYouType1.CheckAsYouType = ToolStripMenuItemAutoCheckSpelling.Checked
        ' Loading the dictionary refreshes and rechecks the grid, which happens here while grid
        ' events are still blocked.
        LoadDictionary(AppSettings.SpellingDictionaryName)

        DataGridView1.Font = AcquireDefaultEditorFont()
        ' Cleared last so the font change and dictionary load above don't mark the document
        ' changed or toggle menus; a collection opened before the form was shown also leaves the
        ' flag True for this line to clear.
        m_BlockGridEvents = False

    End Sub

    Private Sub ToolStripMenuItemNewClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemNew.Click, ToolStripButtonNew.Click
        NewCollection()
    End Sub

    Private Sub ToolStripMenuItemOpenClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemOpen.Click, ToolStripButtonOpen.Click
        OpenDialog()
    End Sub

    Private Sub ToolStripMenuItemSaveClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemSave.Click, ToolStripButtonSave.Click
        SaveCollection()
    End Sub

    Private Sub ToolStripMenuItemSaveAsClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemSaveAs.Click
        SaveCollectionAs()
    End Sub

    ''' <summary>
    ''' Print and preview share PrintDocument1, so both go through the BeginPrint and PrintPage
    ''' handlers below.
    ''' </summary>
    Private Sub ToolStripMenuItemPrintClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemPrint.Click
        Using printDialog As New PrintDialog()
            printDialog.Document = PrintDocument1
            If printDialog.ShowDialog() = DialogResult.OK Then
                ' Mono's PrintDialog wraps the document's controller, which a preview may have left there.
                PrintDocument1.PrintController = New StandardPrintController
                PrintDocument1.Print()
            End If
        End Using
    End Sub

    Private Sub ToolStripMenuItemPrintPreviewClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemPrintPreview.Click
        Using printPreview As New PrintPreviewDialog()
            printPreview.Document = PrintDocument1
            ' Mono's preview draws through a controller of its own only if the document holds no
            ' controller that a print dialog or an earlier preview left.
            PrintDocument1.PrintController = New StandardPrintController
            printPreview.ShowDialog()
        End Using
    End Sub

    Private Sub ToolStripMenuItemExitClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemExit.Click
        Close()
    End Sub

    Private Sub ToolStripMenuItemCutClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemCut.Click, ToolStripButtonCut.Click
        TextEdit("Cut")
    End Sub

    Private Sub ToolStripMenuItemCopyClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemCopy.Click, ToolStripButtonCopy.Click
        TextEdit("Copy")
    End Sub

    Private Sub ToolStripMenuItemPasteClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemPaste.Click, ToolStripButtonPaste.Click
        TextEdit("Paste")
    End Sub

    Private Sub ToolStripMenuItemInsertRowClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemInsertRow.Click, ToolStripButtonInsertRow.Click
        InsertRow()
    End Sub

    Private Sub ToolStripMenuItemDeleteSelectedRowsClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemDeleteSelectedRows.Click, ToolStripButtonDeleteSelectedRows.Click
        DeleteSelectedRows()
    End Sub

    Private Sub ToolStripMenuItemCheckSpellingClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemCheckSpelling.Click, ToolStripButtonSpellchecker.Click
        CheckSpelling()
    End Sub

    Private Sub ToolStripMenuItemAutoCheckSpellingClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemAutoCheckSpelling.Click
        ' The setting is stored at once, so it also applies the next time the editor loads.
        RapidSpellAsYouType1.CheckAsYouType = ToolStripMenuItemAutoCheckSpelling.Checked
        AppSettings.SentenceEditorAutoSpell = ToolStripMenuItemAutoCheckSpelling.Checked
    End Sub

    Private Sub ToolStripMenuItemSpellingDictionaryClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemSpellingDictionary.Click
        Using spellDictionaryDialog As New FormDictionarySelect
            Dim dResult As DialogResult = spellDictionaryDialog.ShowDialog()
            If dResult = Windows.Forms.DialogResult.OK Then
                ' Only an OK result switches dictionaries; LoadDictionary also stores the name as
                ' the default.
                LoadDictionary(spellDictionaryDialog.DictionaryName)
            End If
        End Using
    End Sub

    Private Sub ToolStripMenuItemThesaurusClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemThesaurus.Click, ToolStripButtonThesaurus.Click
        Using thesaurus As New FormThesaurus
            thesaurus.ShowDialog()
        End Using
    End Sub

    Private Sub ToolStripMenuItemImportCollectionClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemImportCollection.Click
        ImportList()
    End Sub

    Private Sub ToolStripMenuItemOptionsClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemOptions.Click
        ShowOptions()
    End Sub

    Private Sub ToolStripMenuItemHelpTopicsClick(sender As Object, e As EventArgs) Handles ToolStripMenuItemHelpTopics.Click
        Help.ShowHelp(Me, Application.StartupPath & FormWorkspace.HelpFile, HelpNavigator.Topic, "/Sentence_Collection_Editor.htm")
    End Sub

    Private Sub ShowOptions()
        Using choicesDialog As New FormEditorOptions2
            Dim dlgResult As DialogResult = choicesDialog.ShowDialog
            If dlgResult = Windows.Forms.DialogResult.OK Then
                Cursor.Current = Cursors.WaitCursor
                ' After OK the grid's font is read again through AcquireDefaultEditorFont, so it
                ' picks up the current default editor font.
                DataGridView1.Font = AcquireDefaultEditorFont()
                Cursor.Current = Cursors.Default
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Acts only while a cell is being edited, where the active control is taken to be the editing
    ''' TextBox; outside edit mode it does nothing. Writing the text back into cell.Value right away
    ''' lets a cut or paste count as a change through CellValueChanged without waiting for the edit
    ''' to end.
    ''' </summary>
    Private Sub TextEdit(ByVal edit As String)
        Dim cell As DataGridViewCell = DataGridView1.CurrentCell
        If cell IsNot Nothing Then
            If cell.IsInEditMode = True Then
                Dim txtBox As TextBox = CType(ActiveControl, TextBox)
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
    ''' Save, the row, print and spelling commands that need rows, and the clipboard commands are
    ''' each switched as a group by the three routines here.
    ''' </summary>
    Private Sub EnableSaveMenu(ByVal enable As Boolean)
        ToolStripMenuItemSave.Enabled = enable
        ToolStripButtonSave.Enabled = enable
    End Sub
    Private Sub EnableGeneralMenu(ByVal enable As Boolean)
        ToolStripMenuItemDeleteSelectedRows.Enabled = enable
        ToolStripButtonDeleteSelectedRows.Enabled = enable
        ToolStripMenuItemInsertRow.Enabled = enable
        ToolStripButtonInsertRow.Enabled = enable
        ToolStripMenuItemPrint.Enabled = enable
        ToolStripMenuItemPrintPreview.Enabled = enable
        ToolStripMenuItemCheckSpelling.Enabled = enable
        ToolStripButtonSpellchecker.Enabled = enable
    End Sub
    Private Sub EnableEditMenu(ByVal enable As Boolean)
        ToolStripMenuItemCut.Enabled = enable
        ToolStripMenuItemCopy.Enabled = enable
        ToolStripMenuItemPaste.Enabled = enable
        ToolStripButtonCut.Enabled = enable
        ToolStripButtonCopy.Enabled = enable
        ToolStripButtonPaste.Enabled = enable
    End Sub

    ''' <summary>
    ''' Moves the current cell to the first row whose first-column text equals text exactly; if no
    ''' row matches, the current cell stays where it was.
    ''' </summary>
    Public Sub SelectText(ByVal text As String)
        For Each row As DataGridViewRow In DataGridView1.Rows
            If CStr(row.Cells(0).Value) = text Then
                DataGridView1.CurrentCell = DataGridView1.Rows(row.Index).Cells(0)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' The window bounds are stored only when the close goes ahead, that is when nothing is unsaved
    ''' or the user saved successfully or chose not to save.
    ''' </summary>
    Private Sub SentenceEditorFormClosing(sender As Object, e As CancelEventArgs) Handles Me.FormClosing
        If OkToClose() Then
            e.Cancel = False
            AppSettings.SentenceEditorLocationSize.Height = Me.Height
            AppSettings.SentenceEditorLocationSize.Width = Me.Width
            AppSettings.SentenceEditorLocationSize.Left = Me.Left
            AppSettings.SentenceEditorLocationSize.Top = Me.Top
        Else
            e.Cancel = True
        End If
    End Sub

#End Region

#Region " Save / Open / Import / New "
    ''' <summary>
    ''' A Function that ends without Return yields False, so every path where the save is refused,
    ''' cancelled or fails returns False; OkToClose relies on this to stop a close.
    ''' </summary>
    Private Function SaveCollection() As Boolean
        If CheckForData() = False Then
            Return False
        Else
            ' With no file behind the grid, Save behaves as Save As.
            If CurrentFilePath = String.Empty Then
                If SaveCollectionAs() Then
                    Return True
                End If
            Else
                If SaveData(CurrentFilePath) Then
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Asks for a file name, offering a default name for a new collection, records the chosen path,
    ''' folder and window title, and then saves.
    ''' </summary>
    Private Function SaveCollectionAs() As Boolean
        ' Exit Function here returns False.
        If CheckForData() = False Then Exit Function

        Dim dlg As New SaveFileDialog

        dlg.AddExtension = True
        dlg.ValidateNames = True
        If CurrentFilePath = String.Empty Then
            dlg.FileName = "Sentence Collection 1"
        Else
            dlg.FileName = Path.GetFileName(CurrentFilePath)
        End If
        dlg.DefaultExt = ".vsc"
        dlg.Filter = "Sentence Collection (*.vsc)|*.vsc"
        dlg.InitialDirectory = m_CurrentSaveFolder
        If dlg.ShowDialog() = DialogResult.OK Then
            If dlg.FileName Is Nothing Then
                Return False
            Else
                CurrentFilePath = dlg.FileName
                m_CurrentSaveFolder = Path.GetDirectoryName(dlg.FileName)
                Text = "Sentences:  " & Path.GetFileName(dlg.FileName)
            End If
        Else
            Return False
        End If
        dlg.Dispose()
        PauseForEvents(100)

        If SaveData(CurrentFilePath) Then
            ' After a successful save, each workspace activity of type "Sentence" reloads its data
            ' files, so a newly named collection can show up there.
            For Each workspaceActivity As Activity In FormWorkspace.Activities
                If workspaceActivity.ActivityType = "Sentence" Then
                    workspaceActivity.RefreshDataFiles()
                End If
            Next
            Return True
        End If
    End Function

    ''' <summary>
    ''' Writes each non-empty row as an Item element under a Sentences root whose namespace URI is
    ''' "Example Learning Software". Success clears the changed flag and disables Save; an
    ''' IOException shows a warning and returns False; in every case the writer is closed before the
    ''' stream beneath it.
    ''' </summary>
    Private Function SaveData(ByVal filePath As String) As Boolean

        If filePath = String.Empty Then Return False

        Dim FS As FileStream = Nothing
        Dim xmlWriter As XmlTextWriter = Nothing
        Dim entry As DataGridViewRow

        Try
            Cursor.Current = Cursors.WaitCursor
            FS = OpenFileStreamWrite(filePath, False)
            If FS Is Nothing Then
                Return False
            End If
            xmlWriter = GetNewXmlTextWriter(FS)
            If xmlWriter Is Nothing Then
                Return False
            End If

            ' write header
            xmlWriter.WriteStartElement("Sentences", "Example Learning Software")

            ' write data
            For Each entry In DataGridView1.Rows
                Try
                    ' The grid's trailing new row is never written.
                    If Not entry.IsNewRow Then
                        ' A cell whose Value is Nothing throws here and the catch below skips that
                        ' row, so empty and null cells both leave no Item.
                        If entry.Cells(0).Value.ToString <> String.Empty Then
                            xmlWriter.WriteElementString("Item", entry.Cells(0).Value.ToString)
                        End If
                    End If
                Catch ex As NullReferenceException
                    ' be surprised if this exception happens
                End Try
            Next

            ' write closing tags
            xmlWriter.WriteEndElement()
            xmlWriter.WriteEndDocument()

            xmlWriter.Flush()
            m_DocumentChanged = False
            EnableSaveMenu(False)
            Return True
        Catch ex As IOException
            ShowWarningMessage("File could not be saved. Reason: " & ex.Message)
        Finally
            ' close the file object
            If xmlWriter IsNot Nothing Then
                Try
                    ' Closing the writer first lets it flush onto the stream before the stream
                    ' itself is closed below.
                    xmlWriter.Close()
                Catch ex As IOException
                    ' Be surprised if this exception happens
                End Try
                xmlWriter = Nothing
            End If
            If FS IsNot Nothing Then
                FS.Close()
                FS.Dispose()
            End If
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Asks whether the current rows are replaced (Yes) or kept and joined with the file's rows
    ''' (No); Cancel stops. Count &gt; 1 means the grid holds more than the trailing new row.
    ''' </summary>
    Private Sub OpenDialog()
        Dim deleteExisting As Boolean = True

        If DataGridView1.Rows.Count > 1 Then
            Select Case ShowYesNoCancelMessage(My.Resources.MessageCloseTheCurrentCollection1 & vbCrLf & vbCrLf & My.Resources.MessageCloseTheCurrentCollection2)
                Case Windows.Forms.DialogResult.Yes
                Case Windows.Forms.DialogResult.No
                    deleteExisting = False
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
            End Select
        End If

        ' Replacing the rows first gives the user a chance to save unsaved changes; a declined or
        ' failed save aborts the open.
        If deleteExisting Then
            If OkToClose() = False Then Exit Sub
        End If

        Dim filePath As String = String.Empty
        Dim dlg As New OpenFileDialog
        dlg.ValidateNames = True
        dlg.InitialDirectory = m_CurrentOpenFolder
        dlg.Filter = "Sentence Collection (*.vsc)|*.vsc"
        If dlg.ShowDialog() = DialogResult.OK Then
            If dlg.FileName Is Nothing Then
                Exit Sub
            Else
                filePath = dlg.FileName
                m_CurrentOpenFolder = IO.Path.GetDirectoryName(filePath)
            End If
            dlg.Dispose()
            PauseForEvents(100)
            ' Not deleteExisting: answering No combines the collections.
            OpenCollection(filePath, Not deleteExisting)
        End If
    End Sub

    ''' <summary>
    ''' Loads each text node of an XML file as one row, either replacing the grid's rows or
    ''' appending to them. A replacing load ties the grid to the file and leaves it unchanged; a
    ''' combined load leaves no file path and marks the grid changed, so the next Save asks for a
    ''' name.
    ''' </summary>
    Public Sub OpenCollection(ByVal filePath As String, ByVal combineCollections As Boolean)

        If filePath = String.Empty Then Exit Sub
        If Not File.Exists(filePath) Then Exit Sub

        Dim fs As FileStream = Nothing
        ' The flag's current value is kept and put back in Finally rather than simply cleared.
        Dim blocked As Boolean = m_BlockGridEvents
        Try
            fs = OpenFileStreamReadOnly(filePath, False)
            If fs Is Nothing Then Exit Sub
            Dim document As New XmlDocument()
            ' With no resolver the document loads without fetching external DTDs or entities.
            document.XmlResolver = Nothing
            Try
                document.Load(fs)
            Catch ex As XmlException
                ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                ' Exit Sub inside Try still runs Finally, which closes the stream and restores the
                ' flag.
                Exit Sub
            End Try

            Dim navigator As XPathNavigator = document.CreateNavigator()
            If navigator Is Nothing Then Exit Sub

            m_BlockGridEvents = True
            Cursor.Current = Cursors.WaitCursor

            ' get all text nodes below the root
            Dim rootExpression As XPathNodeIterator
            Dim currentNode As XPathNavigator
            Dim descendants As XPathNodeIterator

            rootExpression = navigator.Select("/Sentences")
            ' Current is read before any MoveNext, which leaves it on the node the Select started
            ' from, the document root; the text nodes taken below are therefore those of the whole
            ' document, whatever their element names or namespace. A root holding two Item
            ' elements yields two rows.
            currentNode = rootExpression.Current
            descendants = currentNode.SelectDescendants(XPathNodeType.Text, False)

            ' A replacing load clears rows only after the file has parsed, so a file that fails to
            ' load leaves the grid as it was.
            If combineCollections = False Then
                DataGridView1.Rows.Clear()
            End If
            DataGridView1.SuspendLayout()

            Dim i As Integer
            Dim value As String
            Do While descendants.MoveNext
                i += 1
                value = descendants.Current.Value().ToString()
                ' Each text node becomes a single-cell row; with events blocked these additions
                ' don't touch the menus or the changed flag, which the branches below set instead.
                DataGridView1.Rows.Add(New Object() {value})
            Loop

            DataGridView1.ResumeLayout()
            If combineCollections = False Then
                m_DocumentChanged = False
                EnableSaveMenu(False)
                CurrentFilePath = filePath
                Text = "Sentences:  " & Path.GetFileName(filePath)
            Else
                m_DocumentChanged = True
                EnableSaveMenu(True)
                CurrentFilePath = String.Empty
                Text = "Sentences"
            End If
            EnableGeneralMenu(True)

        Finally
            If fs IsNot Nothing Then
                fs.Close()
                fs.Dispose()
            End If
            Cursor.Current = Cursors.Default
            ' A collection opened before the form is shown leaves grid events blocked for Load to
            ' clear, because Mono raises RowsRemoved when the grid's handle is created.
            m_BlockGridEvents = blocked
        End Try
    End Sub

    ''' <summary>
    ''' Appends or replaces rows with the non-empty lines of a text file, asking the same replace or
    ''' combine question as OpenDialog. An imported list has no file path and counts as changed, so
    ''' it has to be saved as a new collection.
    ''' </summary>
    Private Sub ImportList()

        Dim deleteExisting As Boolean = True
        If DataGridView1.Rows.Count > 1 Then
            Select Case ShowYesNoCancelMessage(My.Resources.MessageCloseTheCurrentCollection1 & vbCrLf & vbCrLf & My.Resources.MessageCloseTheCurrentCollection2)
                Case Windows.Forms.DialogResult.Yes
                Case Windows.Forms.DialogResult.No
                    deleteExisting = False
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
            End Select
        End If
        If deleteExisting Then
            If OkToClose() = False Then Exit Sub
        End If

        Dim filePath As String = String.Empty
        Dim dlg As New OpenFileDialog
        dlg.ValidateNames = True
        dlg.InitialDirectory = m_CurrentImportFolder
        dlg.Filter = "Text (*.txt)|*.txt"
        If dlg.ShowDialog() = DialogResult.OK Then
            If dlg.FileName Is Nothing Then
                Exit Sub
            Else
                filePath = dlg.FileName
                m_CurrentImportFolder = IO.Path.GetDirectoryName(filePath)
            End If
            dlg.Dispose()
            PauseForEvents(100)

            ' Rows are cleared before the file is opened, so a replacing import of a file that
            ' can't be read leaves an empty grid.
            If deleteExisting Then
                DataGridView1.Rows.Clear()
            End If

            Dim inputFile As StreamReader
            Try
                ' Encoding.Default applies only when the file has no byte order mark, since
                ' detection is switched on.
                inputFile = New StreamReader(filePath, Encoding.Default, True)
            Catch ex As ArgumentNullException
                ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As ArgumentException
                ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As NotSupportedException
                ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As DirectoryNotFoundException
                ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As FileNotFoundException
                ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As IOException
                ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            Catch ex As UnauthorizedAccessException
                ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            End Try

            Try
                Cursor.Current = Cursors.WaitCursor
                m_BlockGridEvents = True
                Dim line As String = String.Empty
                Dim lines As String()
                Dim entryCount As Integer
                Dim entry As String

                ' read each line to get a Count of total lines
                Do
                    Try
                        ' Empty lines are dropped. ReadLine returns Nothing at the end of the
                        ' file, and in Visual Basic Nothing <> String.Empty is False, so the final
                        ' Nothing is neither stored nor counted before the loop ends.
                        line = inputFile.ReadLine
                        If line <> String.Empty Then
                            ' The array stays one slot longer than needed: after the first stored
                            ' line it has 2 slots, after the third it has 4; only indexes 0 to
                            ' entryCount - 1 are read.
                            ReDim Preserve lines(entryCount + 1)
                            lines(entryCount) = line
                            entryCount += 1
                        End If
                    Catch ex As IOException
                        ' Reading stops at a read error, which would otherwise come again on
                        ' every pass.
                        ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                        Exit Do
                    Catch ex As OutOfMemoryException
                        ' do nothing
                    End Try
                Loop Until line Is Nothing
                inputFile.Close()

                ' lines stays Nothing when the file held no non-empty line.
                If lines Is Nothing Then
                    ShowWarningMessage("File has no readable data.")
                    Exit Sub
                End If

                ' read each line
                For i As Integer = 0 To entryCount - 1
                    If lines(i) <> String.Empty Then
                        entry = lines(i)
                        DataGridView1.Rows.Add(New Object() {entry})
                    End If
                Next

                CurrentFilePath = String.Empty
                Text = "Sentences"
                m_DocumentChanged = True
                EnableSaveMenu(True)
                EnableGeneralMenu(True)

            Finally
                Cursor.Current = Cursors.Default
                ' Unlike OpenCollection, the flag is set to False here rather than restored to an
                ' earlier value.
                m_BlockGridEvents = False
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Events stay blocked while the rows are cleared, so RowsRemoved doesn't mark the emptied grid
    ''' changed or enable Save.
    ''' </summary>
    Private Sub NewCollection()
        m_BlockGridEvents = True
        Cursor.Current = Cursors.WaitCursor

        If OkToClose() = False Then
            Cursor.Current = Cursors.Default
            m_BlockGridEvents = False
            Exit Sub
        End If

        ' clear the data in the grid
        DataGridView1.Rows.Clear()
        EnableSaveMenu(False)
        EnableGeneralMenu(False)
        CurrentFilePath = String.Empty
        Text = "Sentences"

        Cursor.Current = Cursors.Default
        m_BlockGridEvents = False
    End Sub

    ''' <summary>
    ''' Returns True when nothing is unsaved, when the user declines to save, or when the save
    ''' succeeds; Cancel, or a save that is refused or fails, returns False so the caller keeps the
    ''' rows.
    ''' </summary>
    Private Function OkToClose() As Boolean
        If m_DocumentChanged = False Then
            Return True
        Else
            Select Case ShowYesNoCancelMessage(My.Resources.MessageSaveChangesToCollection)
                Case Windows.Forms.DialogResult.Yes
                    If SaveCollection() Then
                        Return True
                    Else
                        Return False
                    End If
                Case Windows.Forms.DialogResult.No
                    Return True
                Case Windows.Forms.DialogResult.Cancel
                    Return False
            End Select
        End If
    End Function

    ''' <summary>
    ''' Succeeds only if at least one row has a non-empty first cell, so an empty grid or one
    ''' holding only blank and new rows can't be saved; both failures show the same warning. CStr of
    ''' a cell holding Nothing gives Nothing, which compares equal to String.Empty.
    ''' </summary>
    Private Function CheckForData() As Boolean
        If DataGridView1.Rows.Count < 1 Then
            ShowWarningMessage(My.Resources.MessageNoItemsToSave)
            Return False
        Else
            Dim data As Boolean
            For Each entry As DataGridViewRow In DataGridView1.Rows
                If CStr(entry.Cells(0).Value) <> String.Empty Then
                    data = True
                    Exit For
                End If
            Next
            If data Then
                Return True
            Else
                ShowWarningMessage(My.Resources.MessageNoItemsToSave)
                Return False
            End If
        End If
    End Function

#End Region

#Region " DataGrid Methods and Events "
    ''' <summary>
    ''' Paints a 1-based row number into each row header, so index 41 shows "42". The current row
    ''' and the last row are left unnumbered, and the header column only ever widens, to the drawn
    ''' number's width plus 4.
    ''' </summary>
    Private Sub DataGridView1RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        If m_BlockGridEvents Then Exit Sub

        If DataGridView1.Rows.Count = 0 Then Exit Sub
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        If DataGridView1.CurrentRow.Index = e.RowIndex Then Exit Sub
        If e.RowIndex = DataGridView1.RowCount - 1 Then Exit Sub

        Using brushColor As New SolidBrush(DataGridView1.RowHeadersDefaultCellStyle.ForeColor)
            Dim rowID As String = (e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture)
            Dim fontSize As SizeF = e.Graphics.MeasureString(rowID, DataGridView1.Font)
            If DataGridView1.RowHeadersWidth < CInt(fontSize.Width + 4) Then DataGridView1.RowHeadersWidth = CInt(fontSize.Width + 4)
            e.Graphics.DrawString(rowID, DataGridView1.Font, brushColor, CSng(e.RowBounds.Location.X + 1), CSng(e.RowBounds.Location.Y + 1))
        End Using

    End Sub

    ''' <summary>
    ''' The clipboard commands are enabled only between the start and end of a cell edit, which is
    ''' when TextEdit can act.
    ''' </summary>
    Private Sub DataGridViewCellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        If m_BlockGridEvents Then Exit Sub
        EnableEditMenu(True)
    End Sub

    Private Sub DataGridViewCellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If m_BlockGridEvents Then Exit Sub
        EnableEditMenu(False)
    End Sub

    Private Sub DataGridViewCellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If m_BlockGridEvents Then Exit Sub
        m_DocumentChanged = True
        EnableSaveMenu(True)
    End Sub

    ''' <summary>
    ''' Walking SelectedRows from the last index down keeps the indexes still to visit valid while
    ''' rows are removed; the new row is skipped since it can't be removed. Each removal raises
    ''' RowsRemoved, which marks the document changed.
    ''' </summary>
    Private Sub DeleteSelectedRows()
        For i As Integer = DataGridView1.SelectedRows.Count - 1 To 0 Step -1
            Dim row As DataGridViewRow = DataGridView1.SelectedRows.Item(i)
            If row.IsNewRow = False Then
                DataGridView1.Rows.Remove(row)
            End If
        Next
        DataGridView1.Refresh()
    End Sub

    ''' <summary>
    ''' Inserts a blank row above the first entry of SelectedRows; with no whole row selected
    ''' nothing happens. The document is marked changed, but the Save state is left as it is.
    ''' </summary>
    Private Sub InsertRow()
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim newRow As New DataGridViewRow
            newRow.CreateCells(DataGridView1)
            Dim selectedRow As DataGridViewRow = DataGridView1.SelectedRows.Item(0)
            DataGridView1.Rows.Insert(selectedRow.Index, newRow)
            DataGridView1.Refresh()
            m_DocumentChanged = True
        End If
    End Sub

    ''' <summary>
    ''' The dialog gets the same dictionary file and language parser as the as-you-type checker,
    ''' plus the user dictionary if one exists, and works directly on the grid. Save is enabled
    ''' afterwards whether or not anything was corrected.
    ''' </summary>
    Private Sub CheckSpelling()
        If DataGridView1.Rows.Count > 1 Then
            Using spellChecker As New FormSpellCheck
                spellChecker.Spellchecker.LanguageParser = RapidSpellAsYouType1.LanguageParser
                spellChecker.Spellchecker.DictFilePath = RapidSpellAsYouType1.DictFilePath
                Dim userDictionaryPath As String = AcquireApplicationDataFolder() & "\user.dict"
                ' reload user dictionary after restarting app
                If File.Exists(userDictionaryPath) Then
                    spellChecker.Spellchecker.SetUserDictionary(userDictionaryPath)
                End If
                spellChecker.DataGrid = DataGridView1
                spellChecker.ShowDialog()
            End Using
            EnableSaveMenu(True)
        End If
    End Sub

    ''' <summary>
    ''' Reaching zero rows disables the row, print and spelling commands until a row is added again.
    ''' </summary>
    Private Sub DataGridViewRowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles DataGridView1.RowsRemoved
        If m_BlockGridEvents Then Exit Sub
        m_DocumentChanged = True
        EnableSaveMenu(True)
        If DataGridView1.Rows.Count = 0 Then
            EnableGeneralMenu(False)
        End If
    End Sub

    ' Mono raises UserAddedRow, not RowsAdded, for a row typed into the new row.
    Private Sub DataGridView1RowsAdded(sender As Object, e As EventArgs) Handles DataGridView1.RowsAdded, DataGridView1.UserAddedRow
        If m_BlockGridEvents Then Exit Sub
        EnableGeneralMenu(True)
    End Sub

    ''' <summary>
    ''' Switches the as-you-type checker's dictionary and parser to the named dictionary, attaches
    ''' the shared user dictionary when its file exists, rechecks the whole grid and stores the name
    ''' as the new default. Highlights are cleared first so marks from the previous dictionary don't
    ''' linger.
    ''' </summary>
    Private Sub LoadDictionary(ByVal dictionaryName As String)
        Dim dictionaryPath As String = String.Empty

        RapidSpellAsYouType1.ClearAllHighlights()
        RapidSpellAsYouType1.DictFilePath = GetSpellingDictionaryFilePath(dictionaryName)
        RapidSpellAsYouType1.LanguageParser = GetSpellingLanguageType(dictionaryName)

        dictionaryPath = AcquireApplicationDataFolder() & "\user.dict"
        If File.Exists(dictionaryPath) Then
            RapidSpellAsYouType1.UserDictionaryFile = dictionaryPath
        End If

        DataGridView1.Refresh()
        RapidSpellAsYouType1.ForceCheckAll()

        AppSettings.SpellingDictionaryName = dictionaryName
    End Sub

    ''' <summary>
    ''' Row order is what Save writes, so a sort counts as a change, though Save is not enabled
    ''' here.
    ''' </summary>
    Private Sub DataGridViewSorted(sender As Object, e As EventArgs) Handles DataGridView1.Sorted
        If m_BlockGridEvents Then Exit Sub
        m_DocumentChanged = True
    End Sub

    Private Sub DataGridViewDataSourceChanged(sender As Object, e As EventArgs) Handles DataGridView1.DataSourceChanged
        If m_BlockGridEvents Then Exit Sub
        EnableGeneralMenu(True)
        EnableSaveMenu(False)
    End Sub

    ''' <summary>
    ''' Answering No cancels the deletion; any other answer lets it go ahead.
    ''' </summary>
    Private Sub DataGridView1_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
        Dim dr As DialogResult = ShowYesNoMessage("Remove the selected row(s)?")
        If dr = Windows.Forms.DialogResult.No Then
            e.Cancel = True
        End If
    End Sub

#End Region

#Region " Printing "
    ''' <summary>
    ''' Sets up the state PrintPage consumes: the text format, the sum of all column widths, and the
    ''' page counter, new-page flag and row cursor at their starting values.
    ''' </summary>
    Private Sub PrintDocument1BeginPrint(sender As Object, e As PrintEventArgs) Handles PrintDocument1.BeginPrint
        m_StringFormat = New StringFormat()
        m_StringFormat.Alignment = StringAlignment.Near
        m_StringFormat.LineAlignment = StringAlignment.Center
        m_StringFormat.Trimming = StringTrimming.EllipsisCharacter

        m_TotalWidth = 0
        For Each printDataGridViewColumn As DataGridViewColumn In DataGridView1.Columns
            m_TotalWidth += printDataGridViewColumn.Width
        Next

        m_PageNumber = 1
        m_IsNewPage = True
        m_RowPosition = 0
    End Sub

    ''' <summary>
    ''' Called once per page. Page 1 works out column positions and widths; each call then prints
    ''' rows from m_RowPosition until one would cross the bottom margin, in which case it draws the
    ''' footer and asks for another page, leaving that row for the next call.
    ''' </summary>
    Private Sub PrintDocument1PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        SetPrinterPageUnit(e.Graphics)

        Static rowHeight As Integer

        Static columnPosition As New ArrayList()
        Static columnWidth As New ArrayList()
        Static columnType As New ArrayList()

        Dim i As Integer
        Dim currentXOffset As Integer
        ' Static like the lists above, so rows on later pages are measured at the width worked
        ' out on page 1.
        Static currentColumnWidth As Integer

        Dim yOffset As Integer = e.MarginBounds.Top
        ' Columns start 10 units left of the left margin, as do the page header and footer.
        currentXOffset = e.MarginBounds.Left - 10
        If m_PageNumber = 1 Then
            For Each gridColumn As DataGridViewColumn In DataGridView1.Columns
                Try
                    ' This reduces to the column's width times the margin width over the total
                    ' width, scaling the columns to fill the printable width: columns of 100 and
                    ' 300 with a 600-wide margin get 150 and 450. currentColumnWidth ends as the
                    ' last column's width, which measures every row's height.
                    currentColumnWidth = CShort(Math.Floor(gridColumn.Width / m_TotalWidth * m_TotalWidth * (e.MarginBounds.Width / m_TotalWidth)))
                    columnPosition.Add(currentXOffset)
                    columnWidth.Add(currentColumnWidth)
                    columnType.Add(gridColumn.GetType)
                    currentXOffset += currentColumnWidth
                Catch ex As NullReferenceException
                    ' surprised if this happens;
                End Try
            Next
        End If

        Dim gridRow As DataGridViewRow
        Dim cellStr As String = String.Empty

        ' Stops one row short of the count, leaving out the grid's last row, the new row.
        Do While m_RowPosition < (DataGridView1.Rows.Count - 1)
            Try
                gridRow = DataGridView1.Rows(m_RowPosition)
                cellStr = CStr(gridRow.Cells(0).Value)
                ' A blank cell is measured as "no value" only so its row still gets one line's
                ' height; the cell itself prints empty.
                If cellStr Is Nothing OrElse cellStr.Trim = String.Empty Then
                    cellStr = "no value"
                End If

                rowHeight = StringUtilities.GetStringHeight(cellStr, DataGridView1.Font, currentColumnWidth, StringAlignment.Near) + 11
                ' The row cursor is not advanced on this path, so the same row is measured again
                ' and printed first on the next page.
                If yOffset + rowHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                    DrawFooter(e)
                    m_IsNewPage = True
                    m_PageNumber += 1
                    e.HasMorePages = True
                    Exit Sub
                End If

                ' Each page starts with the file name just above the top margin and a gray header
                ' row whose height is that of the page's first data row.
                If m_IsNewPage Then
                    Dim AppName As String = String.Empty
                    If CurrentFilePath <> String.Empty Then
                        AppName = Path.GetFileName(CurrentFilePath)
                    End If

                    e.Graphics.DrawString(AppName, New Font(DataGridView1.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left - 10, e.MarginBounds.Top - e.Graphics.MeasureString(AppName, New Font(DataGridView1.Font, FontStyle.Bold), e.MarginBounds.Width).Height - 13)

                    yOffset = e.MarginBounds.Top
                    i = 0
                    For Each gridColumn As DataGridViewColumn In DataGridView1.Columns
                        Try
                            e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), New Rectangle(CInt(columnPosition(i)), yOffset, CInt(columnWidth(i)), rowHeight))
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CInt(columnPosition(i)), yOffset, CInt(columnWidth(i)), rowHeight))
                            e.Graphics.DrawString(gridColumn.HeaderText, DataGridView1.ColumnHeadersDefaultCellStyle.Font, New SolidBrush(DataGridView1.ColumnHeadersDefaultCellStyle.ForeColor), New RectangleF(CSng(columnPosition(i)), yOffset, CSng(columnWidth(i)), rowHeight), m_StringFormat)
                            i += 1
                        Catch ex As NullReferenceException
                            ' surprised if this happens
                        End Try
                    Next
                    m_IsNewPage = False
                    yOffset += rowHeight
                End If
                i = 0
                For Each gridCell As DataGridViewCell In gridRow.Cells
                    Try
                        e.Graphics.DrawString(CStr(gridCell.Value), gridCell.InheritedStyle.Font, New SolidBrush(gridCell.InheritedStyle.ForeColor), New RectangleF(CSng(columnPosition(i)), yOffset, CSng(columnWidth(i)), rowHeight), m_StringFormat)

                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CInt(columnPosition(i)), yOffset, CInt(columnWidth(i)), rowHeight))
                        i += 1
                    Catch ex As NullReferenceException
                        ' surprised if this happens
                    End Try
                Next
                yOffset += rowHeight
                m_RowPosition += 1
                i += 1
            Catch ex As NullReferenceException
            End Try
        Loop
        ' Reached once all rows have printed, ending the job.
        DrawFooter(e)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws the footer 7 units below the bottom margin: date and time at the left, the page number
    ''' centred as left + (width - text width) / 2, and the product name right-aligned, each placed
    ''' by measuring its text against the margin width.
    ''' </summary>
    Private Sub DrawFooter(e As PrintPageEventArgs)
        Dim pageNumberString As String = "Page " & CStr(m_PageNumber)
        e.Graphics.DrawString(My.Application.Info.ProductName, DataGridView1.Font, Brushes.Black, e.MarginBounds.Left - 10 + (e.MarginBounds.Width - e.Graphics.MeasureString(My.Application.Info.ProductName, DataGridView1.Font, e.MarginBounds.Width).Width), e.MarginBounds.Top + e.MarginBounds.Height + 7)

        e.Graphics.DrawString(Now.ToLongDateString & " " & Now.ToShortTimeString, DataGridView1.Font, Brushes.Black, e.MarginBounds.Left - 10, e.MarginBounds.Top + e.MarginBounds.Height + 7)
        e.Graphics.DrawString(pageNumberString, DataGridView1.Font, Brushes.Black, e.MarginBounds.Left - 10 + (e.MarginBounds.Width - e.Graphics.MeasureString(pageNumberString, DataGridView1.Font, e.MarginBounds.Width).Width) / 2, e.MarginBounds.Top + e.MarginBounds.Height + 7)
    End Sub

#End Region

End Class
