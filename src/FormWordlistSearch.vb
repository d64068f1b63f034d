' Searches the word list files (*.vwl) in one folder for entries that match word, level and
' classification patterns, and puts the matches into the owning editor's grid. On load, the form
' lists the files in the word lists folder; the folder button lets the user choose another folder
' and saves it in settings. Retrieve checks the selection and criteria and asks whether to append
' to a non-empty grid. LoadDataSet then reads every selected file into one in-memory table, and
' DataSetRetrieve filters it with DataTable.Select sorted by Word. m_Append and m_RowsChanged
' carry state between these steps.
Imports System.Data.OleDb

Public Class FormWordlistSearch

    ''' <summary>
    ''' Starts False, meaning replace. Retrieve sets it only when the editor grid already has rows,
    ''' so an empty grid keeps the value from the previous search.
    ''' </summary>
    Private m_Append As Boolean
    ''' <summary>
    ''' Folder whose files are listed; LoadDataSet joins it with the selected file names to build
    ''' each path.
    ''' </summary>
    Private m_Directory As String
    ''' <summary>
    ''' Holds a single table that LoadDataSet rebuilds on every search.
    ''' </summary>
    Private m_SearchDataSet As New DataSet
    Private m_MyEditor As FormWordlistEditor
    ''' <summary>
    ''' Reset at the start of each search and set once the editor grid is cleared or gets a row.
    ''' </summary>
    Private m_RowsChanged As Boolean

    Public Sub New(ByVal editor As FormWordlistEditor)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_MyEditor = editor
        ' Invariant culture keeps the Select comparisons independent of the user's regional
        ' settings.
        m_SearchDataSet.Locale = System.Globalization.CultureInfo.InvariantCulture
        LabelTip.Text = My.Resources.LabelSearchTip
    End Sub

    Private Sub FWordlistSearchLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OpenFiles(FolderFileUtilities.AcquireWordlistsFolder())

    End Sub

    Private Sub OpenFolder()
        Dim directory As String

        Using folderDlg As New FolderBrowserDialog
            folderDlg.Description = "Select the folder in which your word lists are saved."
            folderDlg.SelectedPath = FolderFileUtilities.AcquireWordlistsFolder()

            If folderDlg.ShowDialog() = DialogResult.OK Then
                directory = folderDlg.SelectedPath
            Else
                Exit Sub
            End If
        End Using

        Utilities.PauseForEvents(100)

        ' The chosen folder is stored in settings before its files are listed.
        MySettings.AppSettings.WordlistsFolder = directory

        OpenFiles(directory)
    End Sub


    Private Sub OpenFiles(ByVal directory As String)
        Try

            Cursor.Current = Cursors.WaitCursor
            ' The folder box and m_Directory are updated before listing, so if GetFiles fails the
            ' box still shows the folder and the list stays empty.
            TextBoxFolder.Text = directory
            m_Directory = directory
            ListBoxFiles.Items.Clear()
            Dim files() As System.IO.FileInfo
            Dim dirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(directory)
            ' A null path, a missing folder or a security refusal leaves the list empty, and the
            ' Finally still restores the cursor; other exceptions propagate.
            Try
                files = dirInfo.GetFiles("*.vwl")
            Catch e As ArgumentNullException
                Exit Sub
            Catch e As System.IO.DirectoryNotFoundException
                Exit Sub
            Catch e As System.Security.SecurityException
                Exit Sub
            End Try

            For Each file As System.IO.FileInfo In files
                ' GetFiles with a three-character extension pattern also matches longer extensions
                ' such as ".vwlx", and this case-sensitive check drops those as well as "A.VWL".
                If file.Extension = ".vwl" Then
                    ListBoxFiles.Items.Add(file.Name)
                End If
            Next
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub Retrieve()

        Try
            If ListBoxFiles.SelectedItems.Count = 0 Then
                Utilities.ShowInfoMessage(My.Resources.MessageNoWordlistsSelectedForSearching)
                Exit Sub
            End If

            ' At least one trimmed criterion is needed to build a filter.
            If TextBoxWord.Text.Trim = String.Empty And TextBoxLevel.Text.Trim = String.Empty And TextBoxClassification.Text.Trim = String.Empty Then
                Utilities.ShowInfoMessage(My.Resources.MessageNoSearchCriteriaEntered)
                Exit Sub
            End If

            ' The append question is asked only when the grid has rows; Cancel stops before any
            ' file is read.
            If m_MyEditor.DataGridView1.Rows.Count > 0 Then
                Dim result As String = CheckAppendSearch()
                If result = "DoAppend" Then
                    m_Append = True
                ElseIf result = "DoNotAppend" Then
                    m_Append = False
                ElseIf result = "Cancel" Then
                    Exit Sub
                End If

            End If

            Cursor.Current = Cursors.WaitCursor
            Utilities.PauseForEvents(100)

            m_RowsChanged = False
            LoadDataSet()
            DataSetRetrieve()
            ' The editor is marked changed only when its grid was cleared or received rows.
            If m_RowsChanged Then
                m_MyEditor.DocumentChanged = True
                m_MyEditor.EnableSaveMenu(True)
                m_MyEditor.EnableGeneralMenu(True)
            End If
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub LoadDataSet()
        ' The table is rebuilt from the files selected now, so edits made to them since the last
        ' search are picked up.
        m_SearchDataSet.Tables.Clear()

        Dim dr As DataRow
        Dim dt As DataTable
        Dim wordlistPath As String = String.Empty
        dt = New DataTable
        dt.Columns.Add("Word")
        dt.Columns.Add("Level")
        dt.Columns.Add("Classification")
        dt.Columns.Add("Clue")

        ' Entries from all selected files go into one table and duplicates are kept; each entry
        ' must hold at least four items in the order word, level, classification, clue.
        For i = 0 To ListBoxFiles.Items.Count - 1
            If ListBoxFiles.GetSelected(i) Then
                ' A SecurityException skips the rest of that file but keeps rows already added and
                ' goes on to the other files.
                Try
                    wordlistPath = m_Directory & "\" & ListBoxFiles.Items(i)
                    Dim wordCollection As ArrayList = XmlUtilities.GetWordListCollection(wordlistPath)

                    For j = 0 To wordCollection.Count - 1
                        Dim entry As ArrayList = CType(wordCollection(j), ArrayList)
                        dr = dt.NewRow
                        dr(0) = entry(0)
                        dr(1) = entry(1)
                        dr(2) = entry(2)
                        dr(3) = entry(3)
                        dt.Rows.Add(dr)

                    Next

                Catch ex As System.Security.SecurityException
                End Try
            End If
        Next
        m_SearchDataSet.Tables.Add(dt)

    End Sub

    Private Sub DataSetRetrieve()

        Dim filteredSet() As DataRow
        Dim row As DataGridViewRow
        Dim dr As DataRow
        Dim filter As String = String.Empty
        Dim sortBy As String
        Dim classification As String = TextBoxClassification.Text.Trim
        Dim level As String = TextBoxLevel.Text.Trim
        Dim word As String = TextBoxWord.Text.Trim
        Dim dt As DataTable = m_SearchDataSet.Tables(0)

        If classification = String.Empty And word = String.Empty And level = String.Empty Then
            Exit Sub
        End If

        ' Each non-empty field adds a LIKE clause joined by AND, and the seven branches cover
        ' every combination. For example, word "ca*" with level "2" gives "Level LIKE '2' AND Word
        ' LIKE 'ca*'". Wildcards the user types pass through unchanged.
        If classification <> String.Empty And word = String.Empty And level = String.Empty Then
            filter = "Classification LIKE '" & EscapeFilterValue(classification) & "'"
        ElseIf classification = String.Empty And word <> String.Empty And level = String.Empty Then
            filter = "Word LIKE '" & EscapeFilterValue(word) & "'"
        ElseIf classification <> String.Empty And word <> String.Empty And level = String.Empty Then
            filter = "Classification LIKE '" & EscapeFilterValue(classification) & "' AND Word LIKE '" & EscapeFilterValue(word) & "'"
        ElseIf classification = String.Empty And word = String.Empty And level <> String.Empty Then
            filter = "Level LIKE '" & EscapeFilterValue(level) & "'"
        ElseIf classification <> String.Empty And word <> String.Empty And level <> String.Empty Then
            filter = "Classification LIKE '" & EscapeFilterValue(classification) & "' AND Word LIKE '" & EscapeFilterValue(word) & "' AND Level LIKE '" & EscapeFilterValue(level) & "'"
        ElseIf classification <> String.Empty And word = String.Empty And level <> String.Empty Then
            filter = "Classification LIKE '" & EscapeFilterValue(classification) & "' AND Level LIKE '" & EscapeFilterValue(level) & "'"
        ElseIf classification = String.Empty And word <> String.Empty And level <> String.Empty Then
            filter = "Level LIKE '" & EscapeFilterValue(level) & "' AND Word LIKE '" & EscapeFilterValue(word) & "'"
        End If

        sortBy = "Word"
        ' Used only to quote the criteria back in the warning message.
        Dim patterns As String = (word & " " & level & " " & classification).Trim

        ' A pattern the LIKE operator rejects, such as a wildcard in the middle like "a*b", throws
        ' here; the user is warned and the grid is left untouched.
        Try
            filteredSet = dt.Select(filter, sortBy)
        Catch ex As IndexOutOfRangeException
            Utilities.ShowWarningMessage(My.Resources.MessageTheSearchPattern & " " & patterns & " " & My.Resources.MessageIsInvalid)
            Exit Sub
        Catch ex As SyntaxErrorException
            Utilities.ShowWarningMessage(My.Resources.MessageTheSearchPattern & " " & patterns & " " & My.Resources.MessageIsInvalid)
            Exit Sub
        Catch ex As EvaluateException
            Utilities.ShowWarningMessage(My.Resources.MessageTheSearchPattern & " " & patterns & " " & My.Resources.MessageIsInvalid)
            Exit Sub
        Catch ex As DataException
            Utilities.ShowWarningMessage(My.Resources.MessageTheSearchPattern & " " & patterns & " " & My.Resources.MessageIsInvalid)
            Exit Sub
        End Try

        ' In replace mode the editor's OkToClose is asked first and a False answer aborts.
        ' Otherwise the grid is cleared even when no rows matched.
        If m_Append = False Then
            If m_MyEditor.OkToClose() = False Then
                Exit Sub
            End If
            m_MyEditor.DataGridView1.Rows.Clear()
            m_RowsChanged = True
        End If

        ' Rows arrive sorted by Word, and the cell order assumes the grid columns are word, level,
        ' classification, clue.
        For Each dr In filteredSet
            row = New DataGridViewRow
            row.CreateCells(m_MyEditor.DataGridView1)

            row.Cells(0).Value = dr("Word")
            row.Cells(1).Value = dr("Level")
            row.Cells(2).Value = dr("Classification")
            row.Cells(3).Value = dr("Clue")

            m_MyEditor.DataGridView1.Rows.Add(row)
            m_RowsChanged = True
        Next

    End Sub

    Private Shared Function EscapeFilterValue(ByVal value As String) As String
        ' Doubling single quotes keeps "it's" a valid literal, 'it''s', inside the filter; LIKE
        ' wildcards are not escaped.
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Any dialog result other than Yes, No or Cancel returns Nothing, so Retrieve leaves m_Append
    ''' unchanged and goes on with the search.
    ''' </summary>
    Private Shared Function CheckAppendSearch() As String
        Dim result As DialogResult = Utilities.ShowYesNoCancelMessage(My.Resources.MessageAddRetrievedWordsToWordlist)

        Select Case result
            Case DialogResult.Yes
                Return "DoAppend"
            Case DialogResult.No
                Return "DoNotAppend"
            Case DialogResult.Cancel
                Return "Cancel"
        End Select

        Return Nothing
    End Function

    Private Sub TextBoxSearchForKeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Enter runs the same search as the Find button.
        If e.KeyCode = Keys.Enter Then
            Retrieve()
        End If

    End Sub

    Private Sub ButtonFindClick(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonFind.Click
        Retrieve()

    End Sub

    Private Sub ButtonCancelClick(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        ' Closing only hides the search; rows already added to the editor stay there.
        Me.Close()
    End Sub


    Private Sub ButtonHelpClick(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonHelp.Click
        Help.ShowHelp(Me, Application.StartupPath + FormWorkspace.HelpFile, HelpNavigator.Topic, "/Using_Research_and_Retrieve.htm")
    End Sub


    Private Sub ButtonFolderClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonFolder.Click
        OpenFolder()
    End Sub

End Class
