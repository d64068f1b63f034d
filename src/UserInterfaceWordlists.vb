Option Explicit On
Option Strict On

Public Class UserInterfaceWordlists

    Public Event LoadActivityWordlist As EventHandler(Of LoadActivityWordlistEventArgs)

    Private m_Directory As String = String.Empty
    ''' <summary>
    ''' Stays True until the Load handler finishes, so resizes caused by the constructor and
    ''' InitializeComponent are not written back to RightPaneWidth.
    ''' </summary>
    Private m_Loading As Boolean = True
    Private m_WordlistPath As String = String.Empty

    Public WithEvents MyPropertyGrid As New MyPropertyGrid()

    ' The word items are the activity's own (BaseWordlistCollection.GetCopy shares them), so the
    ' Filtered and Selected flags set here are the ones the activity generates from.
    Private m_OriginalWordlist As New BaseWordlistCollection
    Private m_FilteredWordlist As New BaseWordlistCollection
    Private m_FilterLevels As New FilterLevelCollection
    Private m_FilterClassifications As New FilterClassificationCollection
    Private m_WordlistSelectionChange As Boolean

    ''' <summary>
    ''' Every word of the loaded word list, in file order.
    ''' </summary>
    Public ReadOnly Property OriginalWordlist() As BaseWordlistCollection
        Get
            Return m_OriginalWordlist
        End Get
    End Property

    ''' <summary>
    ''' The words that pass the filters; item i is row i of CheckedListBox.
    ''' </summary>
    Public ReadOnly Property FilteredWordlist() As BaseWordlistCollection
        Get
            Return m_FilteredWordlist
        End Get
    End Property

    Public ReadOnly Property FilterLevels() As FilterLevelCollection
        Get
            Return m_FilterLevels
        End Get
    End Property

    Public ReadOnly Property FilterClassifications() As FilterClassificationCollection
        Get
            Return m_FilterClassifications
        End Get
    End Property

    ''' <summary>
    ''' True once the user has checked or unchecked a word since the words were last shown.
    ''' </summary>
    Public ReadOnly Property WordlistSelectionChange() As Boolean
        Get
            Return m_WordlistSelectionChange
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        SetPositioning()
    End Sub

#Region "Panels"
    Private Sub UserInterfaceWordlistsLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.ListWordlists.Font = FontUtilities.GetSafeFont("Verdana", 8.25!, System.Drawing.FontStyle.Regular)
        Me.CheckedListBox.Font = FontUtilities.GetSafeFont("Verdana", 8.25!, System.Drawing.FontStyle.Regular)
        ' The grid is added here rather than in the designer; Dispose releases it explicitly.
        Me.PanelPropertyGrid.Controls.Add(Me.MyPropertyGrid)
        m_Loading = False
    End Sub

    Private Sub ButtonHideOptionsClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHideOptions.Click
        ShowHideOptionsPanel(True)
    End Sub

    Private Sub ButtonShowOptionsClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonShowOptions.Click
        ShowHideOptionsPanel(False)
    End Sub

    Private Sub ShowHideOptionsPanel(ByVal hide As Boolean)
        Me.SuspendLayout()
        ' Swaps the right panel and its splitter for the narrow PanelOptionsHidden strip; layout
        ' is suspended so docking is recomputed once.
        If hide Then
            'hide the options panel
            Me.PanelRight.Visible = False
            Me.SplitterRight.Visible = False
            Me.PanelOptionsHidden.Visible = True
        Else
            'show the options panel
            Me.PanelRight.Visible = True
            Me.SplitterRight.Visible = True
            Me.PanelOptionsHidden.Visible = False
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub PanelOptionsHiddenPaint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PanelOptionsHidden.Paint
        e.Graphics.RotateTransform(90.0F)

        Dim Font As New Font(Me.PanelOptionsHidden.Font, FontStyle.Regular)
        Dim MySolidBrush As New SolidBrush(Me.PanelOptionsHidden.ForeColor)
        ' After the 90° rotation the y axis points left, so a negative y draws inside the strip
        ' and the text runs top to bottom.
        e.Graphics.DrawString("Options", Font, MySolidBrush, 18, -19)
        MySolidBrush.Dispose()
        Font.Dispose()

    End Sub
#End Region

#Region "Event Handlers"
    Public Sub RefreshFiles()
        Dim ProfilesPath As String = FolderFileUtilities.AcquireWordlistsFolder()
        If IO.Directory.Exists(ProfilesPath) Then
            ShowFiles(ProfilesPath)
        End If
    End Sub

    Private Sub DeleteFile()
        Cursor.Current = Cursors.WaitCursor
        Dim FilePath As String = String.Empty
        If Me.ListWordlists.SelectedItems.Count > 0 Then
            FilePath = Me.m_Directory & "\" & CStr(Me.ListWordlists.SelectedItems(0)) & ".vwl"

            If IO.File.Exists(FilePath) Then
                If Utilities.ShowOkCancelMessage(My.Resources.Resources.TextDeleteThe & " " & CStr(Me.ListWordlists.SelectedItems(0)) & " " &
                                              My.Resources.Resources.TextWordlistQuestion) = System.Windows.Forms.DialogResult.OK Then
                    If FolderFileUtilities.DeleteFile(FilePath) Then
                        ' The entry is removed only when the file was actually deleted.
                        Me.ListWordlists.Items.Remove(Me.ListWordlists.SelectedItems(0))
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub ListWordlistsDoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListWordlists.DoubleClick
        LoadWordlist()
    End Sub

    Private Sub ListWordlistsKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles ListWordlists.KeyPress
        Select Case e.KeyChar
            Case Chr(Keys.Enter)
                ' Marking Enter handled stops the list box's default processing of the key.
                e.Handled = True
                LoadWordlist()
            Case Else
                e.Handled = False
        End Select
    End Sub

    Private Sub LoadWordlist()
        If ListWordlists.SelectedItems.Count > 0 Then
            ' The path is stored before the existence check, so it changes even when the file is
            ' missing.
            Me.m_WordlistPath = Me.m_Directory & "\" & CStr(ListWordlists.SelectedItems(0)) & ".vwl"
            If IO.File.Exists(Me.m_WordlistPath) Then
                ReadWordlist()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the word list at m_WordlistPath with new filters (every level and classification
    ''' selected), shows it and hands it to the activity, which regenerates the worksheet.
    ''' </summary>
    Private Sub ReadWordlist()
        Dim Wordlist As BaseWordlistCollection = FolderFileUtilities.WordlistFromFile(Me.m_WordlistPath)
        ' An unreadable file leaves the words shown and the worksheet unchanged.
        If Wordlist Is Nothing Then Exit Sub
        Me.m_OriginalWordlist.GetCopy(Wordlist)
        Me.m_FilterLevels.Clear()
        Me.m_FilterClassifications.Clear()
        AddFilterValues()
        ShowWords()
        RaiseEvent LoadActivityWordlist(Me, New LoadActivityWordlistEventArgs(Me.m_WordlistPath))
    End Sub

    ''' <summary>
    ''' Shows the word list of an opened worksheet. The filters read from the worksheet are kept.
    ''' </summary>
    Public Sub LoadSavedActivityWordlist(ByVal wordlist As BaseWordlistCollection, ByVal filePath As String)
        Me.m_OriginalWordlist.GetCopy(wordlist)
        HighlightSelectedFile(filePath)
        AddFilterValues()
        ShowWords()
    End Sub

    ''' <summary>
    ''' Adds each level and classification of the word list that has no filter yet, selected.
    ''' Words without a level or classification are not filtered on it.
    ''' </summary>
    Private Sub AddFilterValues()
        For Each Item As BaseWordItem In Me.m_OriginalWordlist
            Dim ItemLevel As String = Item.Level
            Dim ItemClassification As String = Item.Classification
            If ItemLevel <> String.Empty AndAlso Not Me.m_FilterLevels.Any(Function(x) x.Value = ItemLevel) Then
                Dim Level As New FilterLevel
                Level.Value = ItemLevel
                Level.Selected = True
                Me.m_FilterLevels.Add(Level)
            End If
            If ItemClassification <> String.Empty AndAlso Not Me.m_FilterClassifications.Any(Function(x) x.Value = ItemClassification) Then
                Dim Classification As New FilterClassification
                Classification.Value = ItemClassification
                Classification.Selected = True
                Me.m_FilterClassifications.Add(Classification)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Marks each word Filtered when neither its level nor its classification is an unselected
    ''' filter, and lists those words with their Selected state as the check mark.
    ''' </summary>
    Private Sub ShowWords()
        Me.m_FilteredWordlist.Clear()
        Me.CheckedListBox.Items.Clear()
        For Each Item As BaseWordItem In Me.m_OriginalWordlist
            Dim ItemLevel As String = Item.Level
            Dim ItemClassification As String = Item.Classification
            Item.Filtered = Not (Me.m_FilterLevels.Any(Function(x) x.Value = ItemLevel AndAlso Not x.Selected) OrElse
                                 Me.m_FilterClassifications.Any(Function(x) x.Value = ItemClassification AndAlso Not x.Selected))
            If Item.Filtered Then
                Me.m_FilteredWordlist.Add(Item)
                Me.CheckedListBox.Items.Add(Item.Word, Item.Selected)
            End If
        Next
        Me.m_WordlistSelectionChange = False
    End Sub

    Private Sub CheckedListBoxItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles CheckedListBox.ItemCheck
        ' The word's Selected flag follows the check mark at once, so a filter change that lists
        ' the words again keeps it; the activity applies it when it regenerates.
        If e.Index < Me.m_FilteredWordlist.Count Then
            Me.m_FilteredWordlist(e.Index).Selected = (e.NewValue = CheckState.Checked)
        End If
        Me.m_WordlistSelectionChange = True
    End Sub

    Private Sub ToolStripButtonFilterClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonFilter.Click
        Using FilterEditor As New FormSelectionFilterEditor(Me.m_FilterLevels, Me.m_FilterClassifications)
            If FilterEditor.ShowDialog() = DialogResult.OK Then
                ' The editor's filters are taken before disposing the editor empties its collections.
                Me.m_FilterLevels.GetCopy(FilterEditor.FilterLevels)
                Me.m_FilterClassifications.GetCopy(FilterEditor.FilterClassifications)
                ShowWords()
            End If
        End Using
    End Sub

    Private Sub OpenFolder()
        Dim FolderPath As String = String.Empty

        Using FolderBrowserDialog As New FolderBrowserDialog
            FolderBrowserDialog.Description = "Select the folder in which your word lists are saved."
            FolderBrowserDialog.SelectedPath = FolderFileUtilities.AcquireWordlistsFolder()
            Select Case FolderBrowserDialog.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    FolderPath = FolderBrowserDialog.SelectedPath
            End Select
        End Using

        ' A cancelled dialog leaves FolderPath empty, so the settings and the list stay unchanged.
        If FolderPath <> String.Empty Then
            'pause to let the form catch up
            Utilities.PauseForEvents(100)

            MySettings.AppSettings.WordlistsFolder = FolderPath

            ShowFiles(FolderPath)
        End If

    End Sub

    Public Sub ShowFiles(ByVal directory As String)

        Try
            'show the wait cursor as long as the reader is working
            Cursor.Current = Cursors.WaitCursor

            'save the word list directory
            Me.m_Directory = directory

            ' Cleared first, so the list stays empty when reading the folder fails.
            Me.ListWordlists.Items.Clear()

            'open a directory reader
            Dim DirectoryInfo As New IO.DirectoryInfo(directory)

            'display all .vwl files
            Dim MyFiles() As IO.FileInfo
            ' Each handled failure shows a message and exits; the Finally block still restores the
            ' cursor. Other exception types propagate.
            Try
                MyFiles = DirectoryInfo.GetFiles
            Catch ex As ArgumentNullException
                Utilities.ShowErrorMessage("Word list files cannot be displayed. Reason: " & ex.Message)
                Exit Sub
            Catch ex As IO.DirectoryNotFoundException
                Utilities.ShowErrorMessage("Word list files cannot be displayed. Reason: " & ex.Message)
                Exit Sub
            Catch ex As Security.SecurityException
                Utilities.ShowErrorMessage("Word list files cannot be displayed. Reason: " & ex.Message)
                Exit Sub
            Catch ex As NotSupportedException
                Utilities.ShowErrorMessage("Word list files cannot be displayed. Reason: " & ex.Message)
                Exit Sub
            Catch ex As ArgumentException
                Utilities.ShowErrorMessage("Word list files cannot be displayed. Reason: " & ex.Message)
                Exit Sub
            End Try

            For Each file As IO.FileInfo In MyFiles
                If file.Extension = ".vwl" Then
                    ' Drops the four characters of ".vwl", so "Animals.vwl" is listed as
                    ' "Animals". The extension test is case-sensitive, so ".VWL" files are not
                    ' listed.
                    Me.ListWordlists.Items.Add(file.Name.Substring(0, file.Name.Length - 4))
                End If
            Next

        Finally
            'stop showing the wait cursor
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Sub SelectDataFile(ByVal name As String)
        If name Is Nothing Then
            Throw New ArgumentNullException("name")
        End If

        Dim Index As Integer
        Dim WordlistFileName As String = String.Empty
        If IO.Path.GetExtension(name) = ".vwl" Then
            ' A name without ".vwl" leaves WordlistFileName empty.
            WordlistFileName = name.Substring(0, name.Length - 4)
        End If

        'unselect all files
        Me.ListWordlists.SelectedItems.Clear()
        ' FindStringExact matches the first item equal to the text, ignoring case; the list is
        ' sorted.
        Index = Me.ListWordlists.FindStringExact(WordlistFileName)
        If Index = -1 Then
            Utilities.ShowWarningMessage(My.Resources.Resources.MessageWordlistNotAvailable)
        Else
            'select the saved file
            Me.ListWordlists.SetSelected(Index, True)
        End If

        ' If nothing was found, the selection was cleared above, so this loads nothing.
        LoadWordlist()
    End Sub

    Public Sub HighlightSelectedFile(ByVal filePath As String)
        Try
            If filePath.Trim <> String.Empty Then
                ' A name not in the list leaves nothing selected; the path is stored anyway.
                Me.ListWordlists.SelectedItem = IO.Path.GetFileNameWithoutExtension(filePath)
                Me.m_WordlistPath = filePath
            End If
        Catch ex As ArgumentException
            'do nothing
        End Try
    End Sub

#End Region

    Private Sub SplitterRightSplitterMoving(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles SplitterRight.SplitterMoving
        ' Caps the split position 260 pixels short of FormWorkspace's width so the right panel
        ' cannot be dragged too narrow; with a 1000-pixel workspace, the split stops at 740.
        If e.X > My.Forms.FormWorkspace.Width - 260 Then
            e.SplitX = My.Forms.FormWorkspace.Width - 260
        End If
    End Sub

    Private Sub PanelRightResize(ByVal sender As Object, ByVal e As EventArgs) Handles PanelRight.Resize
        'save the size of the right panel
        If m_Loading = False Then
            MySettings.AppSettings.RightPaneWidth = Me.PanelRight.Width
        End If
    End Sub

    Private Sub UserInterfaceWordlistsResize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        'set the ratio of the Options panel to the whole panel
        Me.PanelOptions.Height = CInt(Me.PanelRight.Height * 0.5)
    End Sub

    ''' <summary>
    ''' Runs from the constructor while m_Loading is still True, so setting the width here does not
    ''' save it again.
    ''' </summary>
    Public Sub SetPositioning()
        'set the width of the right panel
        Me.PanelRight.Width = MySettings.AppSettings.RightPaneWidth

        'set the ratio of the Options panel to the whole panel
        Me.PanelOptions.Height = CInt(Me.PanelRight.Height * 0.5)

    End Sub

    Private Sub ToolStripButtonCollapseAllClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonCollapseAll.Click
        Try
            Me.MyPropertyGrid.ExpandAllProperties(False)
        Catch ex As NullReferenceException
            'do nothing
        End Try
    End Sub

    Private Sub ToolStripButtonExpandAllClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonExpandAll.Click
        Try
            Me.MyPropertyGrid.ExpandAllProperties(True)
        Catch ex As NullReferenceException
            'do nothing
        End Try
    End Sub

    Private Sub ToolStripButtonCollectionClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonCollection.Click
        OpenFolder()
    End Sub

    Private Sub ToolStripButtonRefreshClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonRefresh.Click
        RefreshFiles()
    End Sub

    Private Sub ToolStripButtonDeleteClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonDelete.Click
        DeleteFile()
    End Sub

    Private Sub ToolStripButtonEditorClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonEditor.Click
        Dim FilePath As String = String.Empty

        Using WordlistEditor As New FormWordlistEditor
            If Me.ListWordlists.SelectedItems.Count > 0 Then
                FilePath = Me.m_Directory & "\" & CStr(Me.ListWordlists.SelectedItems(0)) & ".vwl"
                If IO.File.Exists(FilePath) Then
                    WordlistEditor.OpenWordlist(FilePath, False)

                    WordlistEditor.ShowDialog()
                    'If the user is editing the currently displayed word list, ask user if they want to reload it
                    If WordlistEditor.CurrentFilePath = Me.m_WordlistPath Then
                        Select Case Utilities.ShowYesNoMessage("Reload the word list?")
                            Case Windows.Forms.DialogResult.Yes
                                ReadWordlist()
                        End Select
                    End If
                Else
                    WordlistEditor.ShowDialog()
                End If
            Else
                WordlistEditor.ShowDialog()
            End If
        End Using
    End Sub

    Public Sub LoadPropertyGrid(ByVal activity As VocabularyWF4.Activity)
        Me.MyPropertyGrid.LoadProperties(activity)
    End Sub

    Private Sub PictureBoxPageMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBoxPage.MouseClick
        'set the focus on the left panel
        Me.PanelLeft.Focus()
    End Sub

    Private Sub PanelLeftClick(ByVal sender As Object, ByVal e As EventArgs) Handles PanelLeft.Click
        'set the focus on the left panel
        Me.PanelLeft.Focus()
    End Sub

    Private Sub PanelLeftScroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles PanelLeft.Scroll
        'set the focus on the left panel
        Me.PanelLeft.Focus()
    End Sub

    Private Sub PanelLeftPreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles PanelLeft.PreviewKeyDown
        ' Keys.Next is Page Down and jumps straight to the bottom; Keys.Prior below is Page Up and
        ' jumps to the top.
        If e.KeyCode = Keys.Next Then
            Me.PanelLeft.VerticalScroll.Value = Me.PanelLeft.VerticalScroll.Maximum
            ' Set twice because a single assignment to VerticalScroll.Value can leave the scroll
            ' bar and the panel content out of step.
            Me.PanelLeft.VerticalScroll.Value = Me.PanelLeft.VerticalScroll.Maximum
        End If
        If e.KeyCode = Keys.Prior Then
            Me.PanelLeft.VerticalScroll.Value = Me.PanelLeft.VerticalScroll.Minimum
            Me.PanelLeft.VerticalScroll.Value = Me.PanelLeft.VerticalScroll.Minimum
        End If
    End Sub

End Class
