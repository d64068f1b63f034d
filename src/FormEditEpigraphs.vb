' Edits a collection of epigraphs held one per row in the first column of a DataGridView, reading
' and writing them as XML files with an "Epigraphs" root and one "Item" element per entry, and
' importing plain-text files one non-empty line per row. Open, Import, New and closing the form
' all go through OkToClose, which asks to save only when m_DocumentChanged is set. The grid's
' event handlers set that flag and switch the Save, edit and row-dependent menus, but they do
' nothing while m_BlockGridEvents is True, which bulk loads set so that filling the grid does not
' count as an edit. Printing relies on call order: BeginPrint resets the page state once per job,
' then PrintPage runs once per page and carries the next row, the page number and the column
' layout across calls. An as-you-type spell checker, configured by LoadDictionary, also supplies
' the dictionary for the full spell-check dialog.
Imports System.IO
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports System.Drawing.Printing
Imports System.Text

Public Class FormEditEpigraphs

#Region "Class-wide Variables"
    ''' <summary>
    ''' Set by value changes, row removals, sorts, inserted rows, combined opens and imports.
    ''' Cleared only by a successful save or a plain (non-combining) open. OkToClose prompts only
    ''' while it is True.
    ''' </summary>
    Private m_DocumentChanged As Boolean
    ''' <summary>
    ''' Path of the file the grid was loaded from or last saved to. It is empty for new, imported or
    ''' combined collections, which makes SaveCollection go through the Save As dialog.
    ''' </summary>
    Private m_CollectionFilePath As String = String.Empty
    ''' <summary>
    ''' Starting folder for the Open, Save As and Import dialogs in turn; each dialog updates its
    ''' own field to the folder of the file the user picks.
    ''' </summary>
    Private m_CurrentOpenFolder As String = String.Empty
    Private m_CurrentSaveFolder As String = String.Empty
    Private m_CurrentImportFolder As String = String.Empty
    ''' <summary>
    ''' Starts True so that grid events raised while the form is being built, including any from the
    ''' constructor's OpenCollection, are ignored until Load clears it.
    ''' </summary>
    Private m_BlockGridEvents As Boolean = True
    ''' <summary>
    ''' Shared by every printed header and cell: text is left-aligned, vertically centred, and ends
    ''' in an ellipsis when it does not fit its rectangle.
    ''' </summary>
    Private m_StringFormat As StringFormat
    ''' <summary>
    ''' Sum of the grid's column widths in pixels, used on page 1 to scale each column to the
    ''' printable width.
    ''' </summary>
    Private m_TotalWidth As Integer
    ''' <summary>
    ''' Index of the next grid row to print. It survives between PrintPage calls, so each page
    ''' resumes where the previous page stopped.
    ''' </summary>
    Private m_RowPosition As Integer
    ''' <summary>
    ''' Tells PrintPage to draw the file name and the column header row before the first data row of
    ''' a page.
    ''' </summary>
    Private m_IsNewPage As Boolean
    ''' <summary>
    ''' Starts at 1 for each job. Page 1 triggers the column layout in PrintPage, and DrawFooter
    ''' prints the value.
    ''' </summary>
    Private m_PageNumber As Integer
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Opens the stored collection at startup without combining. Because m_BlockGridEvents is still
    ''' True here, OpenCollection restores it to True, and the load does not mark the collection
    ''' changed.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Try to open a current epigraphs collection
        Dim f As String = FolderFileUtilities.AcquireEpigraphsFilePath

        ' Only an existing file is opened. Otherwise the grid starts empty and
        ' m_CollectionFilePath stays empty.
        If File.Exists(f) Then
            m_CollectionFilePath = f
            Me.OpenCollection(m_CollectionFilePath, False)
        End If
    End Sub

#End Region

#Region " Event Handlers "

#Region "Form"

    ''' <summary>
    ''' Restores the saved window bounds, dialog folders, auto-spell state, dictionary and grid
    ''' font, and only then unblocks grid events.
    ''' </summary>
    Private Sub FormEditEpigraphsLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Height = MySettings.AppSettings.EpigraphEditorLocationSize.Height
        Me.Width = MySettings.AppSettings.EpigraphEditorLocationSize.Width
        Me.Left = MySettings.AppSettings.EpigraphEditorLocationSize.Left
        Me.Top = MySettings.AppSettings.EpigraphEditorLocationSize.Top

        m_CurrentOpenFolder = FolderFileUtilities.AcquireEpigraphsFilePath
        m_CurrentSaveFolder = m_CurrentOpenFolder
        m_CurrentImportFolder = m_CurrentOpenFolder

        Me.ToolStripMenuItemAutoCheckSpelling.Checked = MySettings.AppSettings.EpigraphEditorAutoSpell
        Me.RapidSpellAsYouType1.CheckAsYouType = Me.ToolStripMenuItemAutoCheckSpelling.Checked

        ' LoadDictionary also writes the dictionary name back to the settings and forces a full
        ' recheck of the grid.
        LoadDictionary(MySettings.AppSettings.SpellingDictionaryName)
        Me.DataGridView1.Font = FontUtilities.AcquireDefaultEditorFont

        ' This must come last: from here on, edits, row removals and sorts set m_DocumentChanged
        ' and switch the menus.
        m_BlockGridEvents = False
    End Sub

    ''' <summary>
    ''' OkToClose may ask to save. Choosing Cancel, or a save that fails or is cancelled, keeps the
    ''' form open. The window bounds are stored only when the close goes ahead.
    ''' </summary>
    Private Sub FormEditEpigraphsFormClosing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.FormClosing
        If OkToClose() Then
            e.Cancel = False

            MySettings.AppSettings.EpigraphEditorLocationSize.Height = Me.Height
            MySettings.AppSettings.EpigraphEditorLocationSize.Width = Me.Width
            MySettings.AppSettings.EpigraphEditorLocationSize.Left = Me.Left
            MySettings.AppSettings.EpigraphEditorLocationSize.Top = Me.Top
        Else
            e.Cancel = True
        End If
    End Sub

#End Region

#Region "Tool Strip Items"

    Private Sub ToolStripMenuItemNewClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemNew.Click, ToolStripButtonNew.Click
        Me.NewCollection()
    End Sub

    Private Sub ToolStripMenuItemOpenClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemOpen.Click, ToolStripButtonOpen.Click
        Me.OpenDialog()
    End Sub

    Private Sub ToolStripMenuItemSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemSave.Click, ToolStripButtonSave.Click
        Me.SaveCollection()
    End Sub

    Private Sub ToolStripMenuItemSaveAsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemSaveAs.Click
        Me.SaveCollectionAs()
    End Sub

    Private Sub ToolStripMenuItemPrintClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPrint.Click
        Using printDlg As New PrintDialog
            printDlg.Document = Me.PrintDocument1
            ' Nothing is printed unless the user confirms the dialog.
            If Not (printDlg.ShowDialog = DialogResult.OK) Then Return

            ' Mono's PrintDialog wraps the document's controller, which a preview may have left there.
            Me.PrintDocument1.PrintController = New StandardPrintController
            ' Print raises BeginPrint once, then PrintPage repeatedly until a page sets
            ' HasMorePages to False.
            Me.PrintDocument1.Print()
            Return
        End Using
    End Sub

    Private Sub ToolStripMenuItemPrintPreviewClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPrintPreview.Click
        ' The preview drives the same BeginPrint and PrintPage handlers, so it starts from row 0
        ' and page 1 just like a real print.
        Using printDlg As New PrintPreviewDialog
            printDlg.Document = Me.PrintDocument1
            ' Mono's preview draws through a controller of its own only if the document holds no
            ' controller that a print dialog or an earlier preview left.
            Me.PrintDocument1.PrintController = New StandardPrintController
            printDlg.ShowDialog()
        End Using
        Exit Sub
    End Sub

    Private Sub ToolStripMenuItemExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemExit.Click
        Me.Close()
    End Sub

#End Region

#Region "Edit Menu"

    Private Sub ToolStripMenuItemCutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemCut.Click, ToolStripButtonCut.Click
        Me.TextEdit("Cut")
    End Sub

    Private Sub ToolStripMenuItemCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemCopy.Click, ToolStripButtonCopy.Click
        Me.TextEdit("Copy")
    End Sub

    Private Sub ToolStripMenuItemPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemPaste.Click, ToolStripButtonPaste.Click
        Me.TextEdit("Paste")
    End Sub

    Private Sub ToolStripMenuItemInsertRowClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemInsertRow.Click, ToolStripButtonInsertRow.Click
        Me.InsertRow()
    End Sub

    Private Sub ToolStripMenuItemDeleteSelectedRowsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    ToolStripMenuItemDeleteSelectedRows.Click, ToolStripButtonDeleteSelectedRows.Click
        Me.DeleteSelectedRows()
    End Sub

#End Region

#Region "Tools Menu"

    Private Sub ToolStripMenuItemCheckSpellingClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
ToolStripMenuItemCheckSpelling.Click, ToolStripButtonSpellchecker.Click
        Me.CheckSpelling()
    End Sub

    ''' <summary>
    ''' Reads the item's Checked state after the click, applies it to the as-you-type checker and
    ''' stores it, so that Load restores it next time.
    ''' </summary>
    Private Sub ToolStripMenuItemAutoCheckSpellingClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemAutoCheckSpelling.Click
        Me.RapidSpellAsYouType1.CheckAsYouType = Me.ToolStripMenuItemAutoCheckSpelling.Checked
        MySettings.AppSettings.EpigraphEditorAutoSpell = Me.ToolStripMenuItemAutoCheckSpelling.Checked
    End Sub

    Private Sub ToolStripMenuItemSpellingDictionaryClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemSpellingDictionary.Click
        ' The dictionary changes only when the selection dialog returns OK.
        Using dictDialog As New FormDictionarySelect
            Dim dr As DialogResult = dictDialog.ShowDialog
            If dr = Windows.Forms.DialogResult.OK Then
                Me.LoadDictionary(dictDialog.DictionaryName)
            End If
        End Using
        Return
    End Sub

    Private Sub ToolStripMenuItemThesaurusClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemThesaurus.Click, ToolStripButtonThesaurus.Click
        Using thesDialog As New FormThesaurus
            thesDialog.ShowDialog()
        End Using

    End Sub

    Private Sub ToolStripMenuItemImportCollectionClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemImportCollection.Click
        Me.ImportList()
    End Sub

    Private Sub ToolStripMenuItemOptionsClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemOptions.Click
        ShowOptions()
    End Sub

#End Region

#Region "Help Menu"

    Private Sub ToolStripMenuItemHelpTopicsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ToolStripMenuItemHelpTopics.Click
        ' The help file path joins the startup path and FormWorkspace.HelpFile directly, with no
        ' separator added between them.
        Help.ShowHelp(Me, Application.StartupPath & FormWorkspace.HelpFile, HelpNavigator.Topic, "/Epigraphs_Editor.htm")
    End Sub

#End Region

    ''' <summary>
    ''' Rebinding the grid enables the row-dependent menus and disables Save, unless grid events are
    ''' blocked.
    ''' </summary>
    Private Sub DataGridViewDataSourceChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridView1.DataSourceChanged

        If m_BlockGridEvents Then Return
        Me.EnableGeneralMenu(True)
        Me.EnableSaveMenu(False)

    End Sub

    ''' <summary>
    ''' Raised only for deletions the user makes in the grid itself. Answering No cancels the
    ''' removal of this row. DeleteSelectedRows removes rows in code, so it does not pass through
    ''' this prompt.
    ''' </summary>
    Private Sub DataGridView1_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
        If Utilities.ShowYesNoMessage("Remove the selected row(s)?") = Windows.Forms.DialogResult.No Then
            e.Cancel = True
        End If
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' The grid font is reapplied from the editor defaults only when the options dialog returns OK.
    ''' </summary>
    Private Sub ShowOptions()
        Using f As New FormEditorOptions2
            Dim dr As DialogResult = f.ShowDialog

            If dr = DialogResult.OK Then
                Cursor.Current = Cursors.WaitCursor
                Me.DataGridView1.Font = FontUtilities.AcquireDefaultEditorFont

                Cursor.Current = Cursors.Default
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Works only while the current cell is being edited. The active control is taken to be that
    ''' cell's editing TextBox. The command string must be exactly "Cut", "Copy" or "Paste".
    ''' </summary>
    Private Sub TextEdit(ByVal edit As String)
        Dim cell As DataGridViewCell = Me.DataGridView1.CurrentCell
        If cell Is Nothing OrElse cell.IsInEditMode = False Then Return

        Dim tb As TextBox = CType(Me.ActiveControl, TextBox)
        Select Case edit
            Case "Cut"
                tb.Cut()
            Case "Copy"
                tb.Copy()
            Case "Paste"
                tb.Paste()
        End Select
        ' Writes the editor text back into the cell, so that a cut or paste reaches the grid and
        ' raises CellValueChanged, which marks the collection changed.
        cell.Value = tb.Text
    End Sub

    Private Sub EnableSaveMenu(ByVal enable As Boolean)
        Me.ToolStripMenuItemSave.Enabled = enable
        Me.ToolStripButtonSave.Enabled = enable
    End Sub

    ''' <summary>
    ''' Switches the items that need rows to act on: delete, insert, print, print preview and spell
    ''' check.
    ''' </summary>
    Private Sub EnableGeneralMenu(ByVal enable As Boolean)
        Me.ToolStripMenuItemDeleteSelectedRows.Enabled = enable
        Me.ToolStripButtonDeleteSelectedRows.Enabled = enable

        Me.ToolStripMenuItemInsertRow.Enabled = enable
        Me.ToolStripButtonInsertRow.Enabled = enable

        Me.ToolStripMenuItemPrint.Enabled = enable
        Me.ToolStripMenuItemPrintPreview.Enabled = enable

        Me.ToolStripMenuItemCheckSpelling.Enabled = enable
        Me.ToolStripButtonSpellchecker.Enabled = enable

    End Sub

    ''' <summary>
    ''' Enabled only between CellBeginEdit and CellEndEdit, which matches TextEdit's requirement
    ''' that a cell be in edit mode.
    ''' </summary>
    Private Sub EnableEditMenu(ByVal enable As Boolean)
        Me.ToolStripMenuItemCut.Enabled = enable
        Me.ToolStripMenuItemCopy.Enabled = enable
        Me.ToolStripMenuItemPaste.Enabled = enable

        Me.ToolStripButtonCut.Enabled = enable
        Me.ToolStripButtonCopy.Enabled = enable
        Me.ToolStripButtonPaste.Enabled = enable

    End Sub

    ''' <summary>
    ''' Moves the current cell to the first row whose first-column text equals the argument exactly.
    ''' If no row matches, the current cell is unchanged.
    ''' </summary>
    Public Sub SelectText(ByVal text As String)
        'Move focus if string exists in grid
        For Each r As DataGridViewRow In Me.DataGridView1.Rows
            ' Under VB string comparison a Nothing value equals an empty string, so searching for
            ' "" matches the first empty cell.
            If CStr(r.Cells(0).Value) = text Then
                Me.DataGridView1.CurrentCell = Me.DataGridView1.Rows(r.Index).Cells(0)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when the write succeeds. When there is no data, or the save fails or is
    ''' cancelled, the function falls through and returns False. A collection without a path is
    ''' routed through SaveCollectionAs.
    ''' </summary>
    Private Function SaveCollection() As Boolean
        'Save items to file and return true if successful
        If Not CheckForData() Then Exit Function

        If m_CollectionFilePath = String.Empty Then
            If SaveCollectionAs() Then Return True
        Else
            'Save items to existing file path
            If SaveData(Me.m_CollectionFilePath) Then Return True
        End If
    End Function

    ''' <summary>
    ''' Asks for a target file, then writes to it. The dialog starts with the current file name, or
    ''' a default name for an unsaved collection.
    ''' </summary>
    Private Function SaveCollectionAs() As Boolean
        'Display save dialog, save items to new file, and return true if successful
        If Not CheckForData() Then Exit Function

        Dim dlg As New System.Windows.Forms.SaveFileDialog
        With dlg
            .AddExtension = True
            .ValidateNames = True

            If m_CollectionFilePath = String.Empty Then
                .FileName = "Epigraph Collection 1"
            Else
                .FileName = System.IO.Path.GetFileName(m_CollectionFilePath)
            End If

            .DefaultExt = ".vqr"
            .Filter = "Epigraph Collection (*.vqr)|*.vqr"

            .InitialDirectory = m_CurrentSaveFolder

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If .FileName Is Nothing Then
                    Return False
                Else
                    ' The new path, save folder and window title take effect before SaveData runs,
                    ' so they stay even if the write below fails.
                    m_CollectionFilePath = .FileName
                    m_CurrentSaveFolder = System.IO.Path.GetDirectoryName(.FileName)
                    Me.Text = "Epigraphs:  " & System.IO.Path.GetFileName(.FileName)
                End If
            Else
                Return False
            End If

            .Dispose()
        End With

        Utilities.PauseForEvents(100)

        If SaveData(Me.m_CollectionFilePath) Then Return True
    End Function

    ''' <summary>
    ''' Writes one Item element per non-empty first-column value, in grid order, under an Epigraphs
    ''' root element in a fixed namespace. It returns True only after the writer has been flushed.
    ''' An IOException shows a warning and returns False. The Finally block closes the writer and
    ''' the stream and restores the cursor on every path.
    ''' </summary>
    Private Function SaveData(ByVal filePath As String) As Boolean

        If filePath = String.Empty Then Return False

        'Try to save Xml data to file
        Dim fs As FileStream = Nothing
        Dim xtw As XmlTextWriter = Nothing
        Try
            Cursor.Current = Cursors.WaitCursor
            fs = FolderFileUtilities.OpenFileStreamWrite(filePath, False)
            ' The helper may return Nothing instead of throwing, and that is treated as a failed
            ' save.
            If fs Is Nothing Then Return False

            xtw = FolderFileUtilities.GetNewXmlTextWriter(fs)
            If xtw Is Nothing Then Return False

            'Write beginning items
            xtw.WriteStartElement("Epigraphs", "Example Learning Software")

            'Write entries
            For Each r As DataGridViewRow In DataGridView1.Rows
                Try
                    ' The grid's new-entry row is never written.
                    If r.IsNewRow Then Continue For
                    ' A cell that was never given a value holds Nothing, so ToString throws here.
                    ' The NullReferenceException caught below makes such rows be skipped like
                    ' empty ones.
                    If r.Cells(0).Value.ToString <> String.Empty Then
                        xtw.WriteElementString("Item", r.Cells(0).Value.ToString)
                    End If
                Catch ex As NullReferenceException
                    'row has been deleted
                End Try
            Next

            'Write ending item
            xtw.WriteEndElement()

            xtw.WriteEndDocument()
            xtw.Flush()
            ' The changed flag is cleared and Save disabled only after the flush succeeds.
            m_DocumentChanged = False
            Me.EnableSaveMenu(False)

            Return True
        Catch ex As IOException
            Utilities.ShowWarningMessage("File could not be saved. Reason: " & ex.Message)
        Finally
            If xtw IsNot Nothing Then
                Try
                    xtw.Close()
                Catch ex As IOException
                    'pass
                End Try
                xtw = Nothing
            End If
            If Not fs Is Nothing Then
                fs.Close()
                fs.Dispose()
            End If
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' A count above one means there is at least one row besides the new-entry row. Yes replaces
    ''' the grid, No appends the file's entries to it, and Cancel aborts.
    ''' </summary>
    Private Sub OpenDialog()
        Dim combineCollections As Boolean

        'Query user if opening a collection
        If DataGridView1.Rows.Count > 1 Then
            Select Case Utilities.ShowYesNoCancelMessage( _
                My.Resources.MessageCloseTheCurrentCollection1 & vbNewLine & vbNewLine & My.Resources.MessageCloseTheCurrentCollection2)
                Case Windows.Forms.DialogResult.Yes
                    'close current collection
                Case Windows.Forms.DialogResult.No
                    'combine collections
                    combineCollections = True
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
            End Select
        End If

        ' A combined open keeps the current rows, so the save prompt is needed only when they are
        ' about to be replaced.
        If combineCollections = False Then
            If Not Me.OkToClose Then Exit Sub
        End If

        Dim fileSelected As String = String.Empty
        Dim dlg As New OpenFileDialog
        With dlg
            .ValidateNames = True
            .InitialDirectory = m_CurrentOpenFolder
            .Filter = "Epigraph Collection (*.vqr)|*.vqr"

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If .FileName Is Nothing Then
                    Exit Sub
                Else
                    fileSelected = .FileName
                    m_CurrentOpenFolder = System.IO.Path.GetDirectoryName(fileSelected)
                    .Dispose()
                    Utilities.PauseForEvents(100)
                    ' Control passes to OpenCollection only after the dialog has been disposed and
                    ' the path recorded.
                    Me.OpenCollection(fileSelected, combineCollections)
                End If
            Else
                Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the XML file and adds one grid row for each text node returned by SelectDescendants,
    ''' in document order. A plain open replaces the rows and adopts the file as the current
    ''' collection. A combined open appends the rows, clears the path so the next save asks for a
    ''' name, and marks the result changed.
    ''' </summary>
    Private Sub OpenCollection(ByVal filePath As String, ByVal combineCollections As Boolean)
        If filePath = String.Empty Then Exit Sub
        ' A missing or empty path returns silently without touching the grid.
        If File.Exists(filePath) = False Then Exit Sub

        'Try to open items
        Dim fs As FileStream = Nothing
        Dim i As Integer
        Dim blocked As Boolean = m_BlockGridEvents
        Try
            fs = FolderFileUtilities.OpenFileStreamReadOnly(filePath, False)
            If fs Is Nothing Then Exit Sub

            Dim xd As New XmlDocument
            Dim xn As XPathNavigator
            Dim xnItr As XPathNodeIterator

            Try
                'load the underlying xml stream into an Xml Document
                xd.Load(fs)
            Catch ex As XmlException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                ' Exit Sub inside the Try still runs the Finally block, which closes the stream.
                ' The grid is left untouched because no rows have been cleared yet.
                Exit Sub
            End Try

            xn = xd.CreateNavigator()
            If xn Is Nothing Then Exit Sub

            'Prepare to add items to grid
            m_BlockGridEvents = True
            Cursor.Current = Cursors.WaitCursor

            'Using an Xpath iterator of Xml text nodes, iterate over the values
            xnItr = xn.Select("/Epigraphs")
            Dim curr As XPathNavigator = xnItr.Current
            Dim root As XPathNodeIterator = curr.SelectDescendants(XPathNodeType.Text, False)

            If combineCollections = False Then 'clear rows
                ' Cleared only after the XML has parsed. A malformed file therefore leaves the
                ' existing rows in place.
                DataGridView1.Rows.Clear()
            End If

            'Add the word to the collection
            Me.DataGridView1.SuspendLayout()

            Dim xValue As String
            Do While (root.MoveNext = True)
                i += 1
                xValue = root.Current.Value.ToString
                Me.DataGridView1.Rows.Add(xValue)
            Loop

            Me.DataGridView1.ResumeLayout()

            If combineCollections = False Then 'remove filename
                m_DocumentChanged = False
                Me.EnableSaveMenu(False)

                m_CollectionFilePath = filePath
                Me.Text = "Epigraphs:  " & System.IO.Path.GetFileName(filePath)
            Else
                m_DocumentChanged = True
                Me.EnableSaveMenu(True)

                m_CollectionFilePath = String.Empty
                Me.Text = "Epigraphs"
            End If

            ' Row-dependent menus are enabled even when the file contributed no text nodes.
            Me.EnableGeneralMenu(True)
        Finally
            If Not fs Is Nothing Then
                fs.Close()
                fs.Dispose()
            End If
            Cursor.Current = Cursors.Default
            ' Put back in Finally on every exit path, including the XML error exit. Opened from the
            ' constructor, grid events stay blocked for Load to clear, because Mono raises
            ' RowsRemoved when the grid's handle is created.
            m_BlockGridEvents = blocked
        End Try
    End Sub

    ''' <summary>
    ''' Imports a text file as entries, one row for each non-empty line. It uses the same
    ''' replace-or-combine prompt as OpenDialog. The result always has no file path and is marked
    ''' changed, so the next save asks for an .vqr name.
    ''' </summary>
    Private Sub ImportList()
        Dim combineCollections As Boolean

        'Query user if opening a collection
        If DataGridView1.Rows.Count > 1 Then
            Select Case Utilities.ShowYesNoCancelMessage( _
                My.Resources.MessageCloseTheCurrentCollection1 & vbNewLine & vbNewLine & My.Resources.MessageCloseTheCurrentCollection2)
                Case Windows.Forms.DialogResult.Yes
                    'close current collection
                Case Windows.Forms.DialogResult.No
                    'combine collections
                    combineCollections = True
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
            End Select
        End If

        If combineCollections = False Then
            If Not Me.OkToClose Then Exit Sub
        End If

        Dim i As Integer
        Dim fileSelected As String = String.Empty
        Dim lineCount As Integer
        Dim dlg As New OpenFileDialog
        With dlg
            .ValidateNames = True
            .InitialDirectory = m_CurrentImportFolder
            .Filter = "Text (*.txt)|*.txt"

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If .FileName Is Nothing Then
                    Exit Sub
                Else
                    fileSelected = .FileName
                    m_CurrentImportFolder = System.IO.Path.GetDirectoryName(fileSelected)
                    .Dispose()
                    Utilities.PauseForEvents(100)

                    'Import the data
                    If combineCollections = False Then 'clear rows
                        DataGridView1.Rows.Clear()
                    End If

                    Dim sr As StreamReader
                    Try
                        ' Decodes with the system default encoding unless a byte-order mark is
                        ' found, in which case the mark decides the encoding.
                        sr = New StreamReader(fileSelected, System.Text.Encoding.Default, True)
                    Catch ex As ArgumentNullException
                        Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                        Exit Sub
                    Catch ex As ArgumentException
                        Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                        Exit Sub
                    Catch ex As NotSupportedException
                        Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                        Exit Sub
                    Catch ex As DirectoryNotFoundException
                        Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                        Exit Sub
                    Catch ex As FileNotFoundException
                        Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                        Exit Sub
                    Catch ex As IOException
                        Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                        Exit Sub
                    Catch ex As UnauthorizedAccessException
                        Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                        Exit Sub
                    End Try
                    Cursor.Current = Cursors.WaitCursor
                    m_BlockGridEvents = True
                    Dim s As String = String.Empty
                    Dim lines() As String = Nothing

                    Do
                        Try
                            s = sr.ReadLine

                            ' ReadLine returns Nothing at end of file. VB treats Nothing as equal
                            ' to an empty string, so that value is skipped here, and the loop
                            ' condition then ends the loop.
                            If s <> String.Empty Then
                                ' Keeps the array one slot longer than the count. For example, on
                                ' the first kept line lineCount is 0, so the array gets slots 0
                                ' and 1, slot 0 takes the line, and lineCount becomes 1. Only
                                ' slots 0 to lineCount-1 are read below.
                                ReDim Preserve lines(0 To lineCount + 1)
                                lines(lineCount) = s
                                lineCount += 1
                            End If

                        Catch ex As IOException
                            ' Reading stops at a read error, which would otherwise come again on
                            ' every pass.
                            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                            Exit Do
                        Catch ex As OutOfMemoryException
                            'pass
                        End Try
                    Loop While s IsNot Nothing

                    sr.Close()
                    ' Nothing here means no non-empty line was read, so no rows are added and grid
                    ' events are unblocked again.
                    If lines Is Nothing Then
                        Cursor.Current = Cursors.Default
                        m_BlockGridEvents = False
                        Utilities.ShowWarningMessage("File has no readable data.")
                        Exit Sub
                    End If

                    Dim line As String
                    For i = 0 To lineCount - 1
                        If lines(i) = String.Empty Then Continue For
                        line = lines(i)
                        Me.DataGridView1.Rows.Add(line)
                    Next

                    ' The imported rows belong to no file yet, so the title and path are reset and
                    ' Save is enabled.
                    m_CollectionFilePath = String.Empty
                    Me.Text = "Epigraphs"

                    m_DocumentChanged = True
                    Me.EnableSaveMenu(True)
                    Me.EnableGeneralMenu(True)
                    Cursor.Current = Cursors.Default
                    m_BlockGridEvents = False
                End If
            Else
                Exit Sub
            End If
        End With

    End Sub

    ''' <summary>
    ''' Blocks grid events before clearing, so removing the rows does not mark the new, empty
    ''' collection as changed. Both exit paths restore the cursor and unblock events.
    ''' </summary>
    Private Sub NewCollection()
        m_BlockGridEvents = True
        Cursor.Current = Cursors.WaitCursor

        If Not Me.OkToClose Then
            Cursor.Current = Cursors.Default
            m_BlockGridEvents = False
            Exit Sub
        End If

        Me.DataGridView1.Rows.Clear()
        Me.EnableSaveMenu(False)
        ' The grid now holds no entries, so Save and the row-dependent menus are turned off.
        Me.EnableGeneralMenu(False)

        m_CollectionFilePath = String.Empty
        Me.Text = "Epigraphs"

        Cursor.Current = Cursors.Default
        m_BlockGridEvents = False
    End Sub

    ''' <summary>
    ''' Returns True without asking when nothing has changed. Yes returns the result of
    ''' SaveCollection, so a cancelled Save As or a failed write keeps the current collection. No
    ''' discards the changes, and Cancel returns False.
    ''' </summary>
    Private Function OkToClose() As Boolean
        If m_DocumentChanged = False Then Return True

        Select Case Utilities.ShowYesNoCancelMessage(My.Resources.MessageSaveChangesToCollection)
            Case Windows.Forms.DialogResult.Yes
                If Me.SaveCollection() Then
                    Return True
                Else
                    Return False
                End If
            Case Windows.Forms.DialogResult.No
                Return True
            Case Windows.Forms.DialogResult.Cancel
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Returns True as soon as any row has non-empty first-column text. Otherwise it shows the
    ''' no-items warning and returns False.
    ''' </summary>
    Private Function CheckForData() As Boolean
        'Display error message and return False if data does not exist

        'Check that there are cells in the collection
        If Me.DataGridView1.Rows.Count < 1 Then
            Utilities.ShowWarningMessage(My.Resources.MessageNoItemsToSave)
            Return False
        End If

        'Check that at least one cell contains data
        Dim hasData As Boolean
        For Each r As DataGridViewRow In Me.DataGridView1.Rows
            ' The new-entry row and cells never edited hold Nothing, and the IsNot Nothing test
            ' skips them before ToString.
            If r.Cells(0).Value IsNot Nothing AndAlso r.Cells(0).Value.ToString <> String.Empty Then
                hasData = True
                Exit For
            End If
        Next
        If hasData = True Then Return True
        Utilities.ShowWarningMessage(My.Resources.MessageNoItemsToSave)
        Return False
    End Function

    ''' <summary>
    ''' Paints 1-based row numbers into the row header, for example "42" for row index 41. The
    ''' current row and the last row, the new-entry row, are left unnumbered. The header widens to
    ''' the measured text plus 4 pixels but never shrinks.
    ''' </summary>
    Private Sub DataGridView1RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        If m_BlockGridEvents Then Exit Sub

        If Me.DataGridView1.Rows.Count = 0 Then Exit Sub
        If Me.DataGridView1.CurrentRow Is Nothing Then Exit Sub

        Dim indx As Integer = Me.DataGridView1.CurrentRow.Index
        If indx = e.RowIndex Then Exit Sub 'don't print the number

        If e.RowIndex = Me.DataGridView1.RowCount - 1 Then Exit Sub 'don't print the number

        Using b As SolidBrush = New SolidBrush(DataGridView1.RowHeadersDefaultCellStyle.ForeColor)
            Dim g As Graphics = e.Graphics
            Dim s As String = (e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture)
            Dim sz As SizeF = g.MeasureString(s, DataGridView1.Font)

            ' Setting RowHeadersWidth during a paint can trigger another paint. The check allows
            ' that only when the number has grown wider than the header.
            If DataGridView1.RowHeadersWidth < CInt(sz.Width + 4) Then DataGridView1.RowHeadersWidth = CInt(sz.Width + 4)

            g.DrawString(s, DataGridView1.Font, b, e.RowBounds.Location.X + 1, e.RowBounds.Location.Y + 1)
        End Using 'b

    End Sub

    Private Sub DataGridViewCellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        If m_BlockGridEvents Then Exit Sub

        Me.EnableEditMenu(True)
    End Sub

    Private Sub DataGridViewCellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If m_BlockGridEvents Then Exit Sub

        Me.EnableEditMenu(False)
    End Sub

    ''' <summary>
    ''' Any cell change outside a blocked bulk load marks the collection unsaved and enables Save.
    ''' </summary>
    Private Sub DataGridViewCellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If m_BlockGridEvents Then Exit Sub

        m_DocumentChanged = True
        Me.EnableSaveMenu(True)
    End Sub

    ''' <summary>
    ''' Inserts a blank row above the row at SelectedRows(0), so it does nothing when no whole row
    ''' is selected. The collection is marked changed, but Save is not enabled here.
    ''' </summary>
    Private Sub InsertRow()
        If Me.DataGridView1.SelectedRows.Count > 0 Then
            Dim r As New DataGridViewRow
            r.CreateCells(Me.DataGridView1)
            Dim sr As DataGridViewRow = Me.DataGridView1.SelectedRows(0)
            Me.DataGridView1.Rows.Insert(sr.Index, r)
            Me.DataGridView1.Refresh()

            m_DocumentChanged = True
        End If
    End Sub

    Private Sub DeleteSelectedRows()
        Dim r As DataGridViewRow
        ' Walks the selection from the end, because each Remove shrinks SelectedRows and would
        ' shift the indexes of the entries not yet visited.
        For i = Me.DataGridView1.SelectedRows.Count - 1 To 0 Step -1
            r = Me.DataGridView1.SelectedRows(i)
            ' The new-entry row cannot be removed, so it is skipped. Each removal raises
            ' RowsRemoved, which marks the collection changed.
            If r.IsNewRow = False Then Me.DataGridView1.Rows.Remove(r)
        Next

        Me.DataGridView1.Refresh()
    End Sub

    ''' <summary>
    ''' Runs only when a row besides the new-entry row exists. The dialog gets the same dictionary,
    ''' parser and optional user dictionary as the as-you-type checker, and it works on the grid
    ''' directly. Save is enabled afterwards whether or not anything changed.
    ''' </summary>
    Private Sub CheckSpelling()
        If Me.DataGridView1.Rows.Count > 1 Then
            Using scDialog As New FormSpellCheck
                scDialog.Spellchecker.LanguageParser = Me.RapidSpellAsYouType1.LanguageParser
                scDialog.Spellchecker.DictFilePath = Me.RapidSpellAsYouType1.DictFilePath

                Dim userDictFile As String = FolderFileUtilities.AcquireApplicationDataFolder & "\user.dict"

                If IO.File.Exists(userDictFile) Then
                    scDialog.Spellchecker.SetUserDictionary(userDictFile)
                End If

                scDialog.DataGrid = Me.DataGridView1
                scDialog.ShowDialog()
            End Using

            Me.EnableSaveMenu(True)
        End If
    End Sub

    Private Sub DataGridViewRowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DataGridView1.RowsRemoved
        If m_BlockGridEvents Then Exit Sub

        m_DocumentChanged = True
        Me.EnableSaveMenu(True)
        ' Once the last row is gone, the row-dependent menus are turned off.
        If DataGridView1.Rows.Count = 0 Then Me.EnableGeneralMenu(False)
    End Sub

    ' Mono raises UserAddedRow, not RowsAdded, for a row typed into the new row.
    Private Sub DataGridView1RowsAdded(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridView1.RowsAdded, DataGridView1.UserAddedRow
        ' Adding rows enables the row-dependent menus but does not mark the collection changed.
        ' Typed text does that through CellValueChanged.
        If m_BlockGridEvents Then Exit Sub

        Me.EnableGeneralMenu(True)
    End Sub

    ''' <summary>
    ''' Switches both the dictionary file and the language parser to match the name. It then picks
    ''' up the user dictionary from the application data folder if one exists, rechecks every cell,
    ''' and stores the name as the new default.
    ''' </summary>
    Private Sub LoadDictionary(ByVal dictionaryName As String)
        Dim f As String = String.Empty

        ' Clears the old highlights first, so that marks made under the previous dictionary do not
        ' remain after the switch.
        Me.RapidSpellAsYouType1.ClearAllHighlights()
        Me.RapidSpellAsYouType1.DictFilePath = Utilities.GetSpellingDictionaryFilePath(dictionaryName)
        Me.RapidSpellAsYouType1.LanguageParser = Utilities.GetSpellingLanguageType(dictionaryName)

        f = FolderFileUtilities.AcquireApplicationDataFolder & "\user.dict"
        If System.IO.File.Exists(f) Then
            Me.RapidSpellAsYouType1.UserDictionaryFile = f
        End If

        Me.DataGridView1.Refresh()
        Me.RapidSpellAsYouType1.ForceCheckAll()
        MySettings.AppSettings.SpellingDictionaryName = dictionaryName

    End Sub

    Private Sub DataGridViewSorted(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridView1.Sorted
        ' A sort changes the row order that SaveData writes, so it counts as a change, although
        ' Save is not enabled here.
        If m_BlockGridEvents Then Exit Sub
        m_DocumentChanged = True
    End Sub

#Region "Printing"

    ''' <summary>
    ''' Runs once per print or preview job. It resets the row position and the page number, so a
    ''' preview followed by a print both start from the first row.
    ''' </summary>
    Private Sub PrintDocument1BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles PrintDocument1.BeginPrint
        m_StringFormat = New StringFormat
        m_StringFormat.Alignment = StringAlignment.Near
        m_StringFormat.LineAlignment = StringAlignment.Center
        m_StringFormat.Trimming = StringTrimming.EllipsisCharacter
        m_TotalWidth = 0
        For Each dgvc As DataGridViewColumn In DataGridView1.Columns
            m_TotalWidth += dgvc.Width
        Next
        m_PageNumber = 1
        m_IsNewPage = True
        m_RowPosition = 0
    End Sub

    ''' <summary>
    ''' Fills one page with rows starting at m_RowPosition. It stops when the next row would reach
    ''' the bottom margin and asks for another page. After the last row it draws the footer and ends
    ''' the job.
    ''' </summary>
    Private Sub PrintDocument1PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) _
        Handles PrintDocument1.PrintPage

        PrintUtilities.SetPrinterPageUnit(e.Graphics)
        ' declarations 
        Static colLefts As ArrayList = New ArrayList
        ' Static locals keep their values between PrintPage calls, so later pages reuse the column
        ' positions and widths filled in on page 1, and the width that rows are measured at.
        Static colWidths As ArrayList = New ArrayList
        Static colTypes As ArrayList = New ArrayList
        Static rowHeight As Integer

        Dim i As Integer
        Dim headerHeight As Integer = e.MarginBounds.Top ' top of the print area 
        ' Columns start 10 units to the left of the margin, the same left edge used for the file
        ' name and the footer.
        Dim colRight As Integer = e.MarginBounds.Left - 10
        Static width As Integer

        If m_PageNumber = 1 Then
            For Each dgvc As DataGridViewColumn In DataGridView1.Columns
                Try
                    'compute the column width on the page, by dividing the column width by the total datagridview width, 
                    'then multiplying by the printing area width 
                    width = CType(Math.Floor(dgvc.Width / m_TotalWidth * m_TotalWidth * (e.MarginBounds.Width / m_TotalWidth)), Short)
                    colLefts.Add(colRight) ' the left print coordinate of the column 
                    colWidths.Add(width) ' the width of the column 
                    colTypes.Add(dgvc.GetType) ' the type of cells in the column 
                    colRight += width 'set up the left print position for the next column 
                Catch ex As NullReferenceException
                    'pass
                End Try
            Next
        End If

        Dim s As String = String.Empty

        ' Stops before the grid's last row, the new-entry row, so that row is never printed.
        While m_RowPosition < DataGridView1.Rows.Count - 1 ' loop as long as there is at least one more row to print. 

            Try
                Dim row As DataGridViewRow = DataGridView1.Rows(m_RowPosition)
                s = CStr(row.Cells(0).Value)
                ' Blank entries are measured as if they held text, so they keep at least one line
                ' of height. The cell itself still prints its real, empty value.
                If s Is Nothing OrElse s.Trim = String.Empty Then s = "no value"
                ' Adds 11 units of padding to the wrapped text height, which is measured at the
                ' static width.
                rowHeight = StringUtilities.GetStringHeight(s, DataGridView1.Font, width, StringAlignment.Near) + 11

                ' The row is not counted as printed, so it becomes the first row of the next page.
                If (headerHeight + rowHeight) >= e.MarginBounds.Height + e.MarginBounds.Top Then
                    DrawFooter(e)

                    m_IsNewPage = True
                    m_PageNumber += 1
                    e.HasMorePages = True
                    Exit Sub
                Else ' print the cells 
                    If m_IsNewPage Then
                        Dim collFile As String = String.Empty
                        If m_CollectionFilePath <> String.Empty Then
                            collFile = IO.Path.GetFileName(m_CollectionFilePath)
                        End If
                        ' Prints the collection's file name in bold just above the top margin. For
                        ' an unsaved collection an empty string is drawn.
                        e.Graphics.DrawString(collFile, New Font(DataGridView1.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left - 10, e.MarginBounds.Top - e.Graphics.MeasureString(collFile, New Font(DataGridView1.Font, FontStyle.Bold), e.MarginBounds.Width).Height - 13)

                        headerHeight = e.MarginBounds.Top
                        i = 0
                        For Each dgvc As DataGridViewColumn In DataGridView1.Columns
                            Try
                                ' The header row takes the height of the first data row on the
                                ' page, because rowHeight still holds that row's measured height.
                                e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), New Rectangle(colLefts(i), headerHeight, colWidths(i), rowHeight))
                                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(colLefts(i), headerHeight, colWidths(i), rowHeight))
                                e.Graphics.DrawString(dgvc.HeaderText, DataGridView1.ColumnHeadersDefaultCellStyle.Font, New SolidBrush(DataGridView1.ColumnHeadersDefaultCellStyle.ForeColor), _
                                    New RectangleF(colLefts(i), headerHeight, colWidths(i), rowHeight), m_StringFormat)
                                i += 1
                            Catch ex As NullReferenceException
                                'pass
                            End Try
                        Next
                        m_IsNewPage = False
                        headerHeight += rowHeight
                    End If

                    i = 0
                    For Each cell As DataGridViewCell In row.Cells
                        Try
                            e.Graphics.DrawString(CStr(cell.Value), cell.InheritedStyle.Font, _
                                New SolidBrush(cell.InheritedStyle.ForeColor), New RectangleF(colLefts(i), headerHeight, colWidths(i), rowHeight), m_StringFormat)
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(colLefts(i), headerHeight, colWidths(i), rowHeight))
                            i += 1
                        Catch ex As NullReferenceException
                            'pass
                        End Try
                    Next
                    headerHeight += rowHeight
                    m_RowPosition += 1
                End If
            Catch ex As NullReferenceException
                Continue While
            End Try
        End While
        ' Reached only when every row is printed, so this footer closes the last page.
        DrawFooter(e)
        e.HasMorePages = False
    End Sub


    ''' <summary>
    ''' Draws the footer on one baseline, 7 units below the bottom margin. The current date and time
    ''' sit at the left edge, the page number is centred, and the product name is right-aligned. For
    ''' a left margin of 100, a margin width of 650 and a name 50 units wide, the name starts at x =
    ''' 100 - 10 + 650 - 50 = 690.
    ''' </summary>
    Private Sub DrawFooter(ByVal e As PrintPageEventArgs)
        ' page number
        Dim pageNum As String = "Page " & m_PageNumber
        ' draw application name 
        e.Graphics.DrawString(My.Application.Info.ProductName, DataGridView1.Font, Brushes.Black, _
            e.MarginBounds.Left - 10 + e.MarginBounds.Width - e.Graphics.MeasureString(My.Application.Info.ProductName, DataGridView1.Font, e.MarginBounds.Width).Width, _
            e.MarginBounds.Top + e.MarginBounds.Height + 7)
        ' draw date 
        e.Graphics.DrawString(Now.ToLongDateString & " " & Now.ToShortTimeString, DataGridView1.Font, Brushes.Black, _
            e.MarginBounds.Left - 10, e.MarginBounds.Top + e.MarginBounds.Height + 7)
        ' draw page number 
        e.Graphics.DrawString(pageNum, DataGridView1.Font, Brushes.Black, _
            e.MarginBounds.Left - 10 + (e.MarginBounds.Width - e.Graphics.MeasureString(pageNum, DataGridView1.Font, e.MarginBounds.Width).Width) / 2, _
            e.MarginBounds.Top + e.MarginBounds.Height + 7)
    End Sub

#End Region

#End Region

End Class
