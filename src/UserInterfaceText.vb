' Lists the .rtf and .txt files of a chosen folder and hands one back to the host through
' LoadActivityText when it is picked. Picking happens by double-click, Enter or SelectDataFile,
' and the editor can trigger a reload too. The list holds bare file names, so each action rebuilds
' the full path from m_Directory, which ShowFiles sets. The right-hand options panel holds the
' property grid and can collapse to a narrow strip. Its width is written to the settings, but only
' after loading ends, so setup resizes do not overwrite the saved value.
Option Explicit On
Option Strict On

Public Class UserInterfaceText

    ''' <summary>
    ''' The handler receives the full file path and does the loading; nothing here reads the file.
    ''' </summary>
    Public Event LoadActivityText As EventHandler(Of LoadActivityTextEventArgs)

    ''' <summary>
    ''' Folder last passed to ShowFiles, joined with "\" and a list item to form a path.
    ''' </summary>
    Private m_Directory As String = String.Empty
    ''' <summary>
    ''' Stays True until the Load handler ends, so the resize caused by SetPositioning in the
    ''' constructor is not saved as the user's pane width.
    ''' </summary>
    Private m_Loading As Boolean = True
    ''' <summary>
    ''' Path of the file last loaded or highlighted; EditText compares the editor's file against it
    ''' to decide whether to offer a reload.
    ''' </summary>
    Private m_TextFilePath As String = String.Empty

    Public WithEvents MyPropertyGrid As New MyPropertyGrid()

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, which creates the panels it sizes.
        SetPositioning()
    End Sub

#Region "Panels"
    Private Sub UserInterfaceTextLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.ListTextFiles.Font = FontUtilities.GetSafeFont("Verdana", 8.25!, System.Drawing.FontStyle.Regular)
        Me.PanelPropertyGrid.Controls.Add(Me.MyPropertyGrid)
        ' From here on, PanelRightResize saves every width change.
        m_Loading = False
    End Sub

    Private Sub ButtonHideOptionsClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHideOptions.Click
        ShowHideOptionsPanel(True)
    End Sub

    Private Sub ButtonShowOptionsClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonShowOptions.Click
        ShowHideOptionsPanel(False)
    End Sub

    ''' <summary>
    ''' Swaps the full options panel and its splitter for the narrow PanelOptionsHidden strip;
    ''' suspending layout lets the three visibility changes settle in one layout pass.
    ''' </summary>
    Private Sub ShowHideOptionsPanel(ByVal hide As Boolean)
        Me.SuspendLayout()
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
        ' After a 90 degree turn a point (x, y) lands at (-y, x), so the text origin (18, -19)
        ' ends up 19 pixels from the left and 18 down, and the word runs down the strip.
        e.Graphics.RotateTransform(90.0F)

        ' Font and brush are made on every paint, so both are disposed once the string is drawn.
        Dim Font As New Font(Me.PanelOptionsHidden.Font, FontStyle.Regular)
        Dim MySolidBrush As New SolidBrush(Me.PanelOptionsHidden.ForeColor)
        e.Graphics.DrawString("Options", Font, MySolidBrush, 18, -19)
        MySolidBrush.Dispose()
        Font.Dispose()

    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Reads the folder from the settings rather than m_Directory; if that folder is gone, the list
    ''' is left as it was.
    ''' </summary>
    Public Sub RefreshFiles()
        Dim ProfilesPath As String = FolderFileUtilities.AcquireTextFilesFolder()
        If IO.Directory.Exists(ProfilesPath) Then
            ShowFiles(ProfilesPath)
        End If
    End Sub

    Private Sub DeleteFile()
        Cursor.Current = Cursors.WaitCursor
        Dim FilePath As String = String.Empty
        If Me.ListTextFiles.SelectedItems.Count > 0 Then
            ' Only the first selected item is acted on.
            FilePath = Me.m_Directory & "\" & CStr(Me.ListTextFiles.SelectedItems(0))

            If IO.File.Exists(FilePath) Then
                If Utilities.ShowOkCancelMessage(My.Resources.Resources.TextDeleteThe & " " & CStr(Me.ListTextFiles.SelectedItems(0)) & " " &
                                              My.Resources.Resources.TextTextFileQuestion) = System.Windows.Forms.DialogResult.OK Then
                    ' The name leaves the list only when the delete reports success, so a failed
                    ' delete keeps it visible.
                    If FolderFileUtilities.DeleteFile(FilePath) Then
                        Me.ListTextFiles.Items.Remove(Me.ListTextFiles.SelectedItems(0))
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub ListTextFilesDoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListTextFiles.DoubleClick
        LoadTextFile()
    End Sub

    Private Sub ListTextFilesKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles ListTextFiles.KeyPress
        Select Case e.KeyChar
            ' Enter loads the file just as a double-click does; marking it handled stops the list
            ' box from processing the key further.
            Case Chr(Keys.Enter)
                e.Handled = True
                LoadTextFile()
            Case Else
                e.Handled = False
        End Select
    End Sub

    Private Sub LoadTextFile()
        If ListTextFiles.SelectedItems.Count > 0 Then
            Me.m_TextFilePath = Me.m_Directory & "\" & CStr(ListTextFiles.SelectedItems(0))
            If IO.File.Exists(Me.m_TextFilePath) Then
                RaiseEvent LoadActivityText(Me, New LoadActivityTextEventArgs(Me.m_TextFilePath))
            End If
        End If
    End Sub

    Private Sub OpenFolder()
        Dim FolderPath As String = String.Empty

        Using FolderBrowserDialog As New FolderBrowserDialog
            FolderBrowserDialog.Description = "Select the folder in which your text files are saved."
            FolderBrowserDialog.SelectedPath = FolderFileUtilities.AcquireTextFilesFolder()
            Select Case FolderBrowserDialog.ShowDialog
                Case Windows.Forms.DialogResult.OK
                    FolderPath = FolderBrowserDialog.SelectedPath
            End Select
        End Using

        ' Cancelling the dialog leaves FolderPath empty, so the list and settings stay unchanged.
        If FolderPath <> String.Empty Then
            'pause to let the form catch up
            Utilities.PauseForEvents(100)

            ' Stored so RefreshFiles and the next folder dialog start from this folder.
            MySettings.AppSettings.TextFilesFolder = FolderPath

            ShowFiles(FolderPath)
        End If

    End Sub

    ''' <summary>
    ''' Clears the list first, so on any listing error it ends empty while m_Directory already names
    ''' the new folder.
    ''' </summary>
    Public Sub ShowFiles(ByVal directory As String)

        Try
            'show the wait cursor as long as the reader is working
            Cursor.Current = Cursors.WaitCursor

            'save the text files directory
            Me.m_Directory = directory

            Me.ListTextFiles.Items.Clear()

            'open a directory reader
            Dim DirectoryInfo As New IO.DirectoryInfo(directory)

            'display all .rtf and .txt files
            Dim MyFiles() As IO.FileInfo
            ' Every caught failure shows a message and leaves with Exit Sub; the outer Finally
            ' still restores the cursor.
            Try
                MyFiles = DirectoryInfo.GetFiles
            Catch ex As ArgumentNullException
                Utilities.ShowErrorMessage("Text files cannot be displayed. Reason: " & ex.Message)
                Exit Sub
            Catch ex As IO.DirectoryNotFoundException
                Utilities.ShowErrorMessage("Text files cannot be displayed. Reason: " & ex.Message)
                Exit Sub
            Catch ex As Security.SecurityException
                Utilities.ShowErrorMessage("Text files cannot be displayed. Reason: " & ex.Message)
                Exit Sub
            Catch ex As NotSupportedException
                Utilities.ShowErrorMessage("Text files cannot be displayed. Reason: " & ex.Message)
                Exit Sub
            Catch ex As ArgumentException
                ' Must follow the ArgumentNullException clause, which derives from
                ' ArgumentException and would otherwise never be reached.
                Utilities.ShowErrorMessage("Text files cannot be displayed. Reason: " & ex.Message)
                Exit Sub
            End Try

            For Each file As IO.FileInfo In MyFiles
                ' Listed with the extension, so a .rtf and a .txt file of the same name stay apart.
                Select Case file.Extension.ToUpperInvariant
                    Case ".RTF", ".TXT"
                        Me.ListTextFiles.Items.Add(file.Name)
                End Select
            Next

        Finally
            'stop showing the wait cursor
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Selects a file by name and loads it. A Nothing name throws at once.
    ''' </summary>
    Public Sub SelectDataFile(ByVal name As String)
        If name Is Nothing Then
            Throw New ArgumentNullException("name")
        End If

        Dim Index As Integer

        'unselect all files
        Me.ListTextFiles.SelectedItems.Clear()
        ' FindStringExact matches the whole file name, ignoring case.
        Index = Me.ListTextFiles.FindStringExact(name)
        If Index = -1 Then
            Utilities.ShowWarningMessage(My.Resources.Resources.MessageTextFileNotAvailable)
        Else
            'select the saved file
            Me.ListTextFiles.SetSelected(Index, True)
        End If

        ' Runs even when no match was found; with the selection just cleared, LoadTextFile then
        ' does nothing.
        LoadTextFile()
    End Sub

    ''' <summary>
    ''' Marks a file as current without raising LoadActivityText, unlike SelectDataFile. An
    ''' ArgumentException, such as GetFileName raises for some malformed paths, leaves the selection
    ''' and m_TextFilePath untouched.
    ''' </summary>
    Public Sub HighlightSelectedFile(ByVal filePath As String)
        Try
            If filePath.Trim <> String.Empty Then
                Me.ListTextFiles.SelectedItem = IO.Path.GetFileName(filePath)
                Me.m_TextFilePath = filePath
            End If
        Catch ex As ArgumentException
            'do nothing
        End Try
    End Sub

#End Region

    Private Sub SplitterRightSplitterMoving(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles SplitterRight.SplitterMoving
        ' Keeps the splitter at least 260 pixels from the workspace form's right edge; in a
        ' 1000-pixel-wide form a drag to 800 is held at 740.
        If e.X > My.Forms.FormWorkspace.Width - 260 Then
            e.SplitX = My.Forms.FormWorkspace.Width - 260
        End If
    End Sub

    Private Sub PanelRightResize(ByVal sender As Object, ByVal e As EventArgs) Handles PanelRight.Resize
        'save the size of the right panel
        If m_Loading = False Then
            ' SetPositioning reads this value back to restore the pane width.
            MySettings.AppSettings.RightPaneWidth = Me.PanelRight.Width
        End If
    End Sub

    ''' <summary>
    ''' The options panel keeps 65 percent of the right pane's height; a 600-pixel pane gives it
    ''' 390.
    ''' </summary>
    Private Sub UserInterfaceTextResize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        'set the ratio of the Options panel to the whole panel
        Me.PanelOptions.Height = CInt(Me.PanelRight.Height * 0.65)
    End Sub

    Public Sub SetPositioning()
        'set the width of the right panel
        Me.PanelRight.Width = MySettings.AppSettings.RightPaneWidth

        'set the ratio of the Options panel to the whole panel
        Me.PanelOptions.Height = CInt(Me.PanelRight.Height * 0.65)

    End Sub

    ''' <summary>
    ''' A NullReferenceException from the grid is swallowed, so the click just does nothing.
    ''' </summary>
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
        EditText()
    End Sub

    ''' <summary>
    ''' Opens the selected text file in the text editor (an empty editor when none is selected).
    ''' </summary>
    Public Sub EditText()
        Dim FilePath As String = String.Empty

        ' The editor is modal, so the reload check below runs only after it closes, and Using
        ' disposes it afterwards.
        Using TextEditor As New FormRichTextEditor
            If Me.ListTextFiles.SelectedItems.Count > 0 Then
                FilePath = Me.m_Directory & "\" & CStr(Me.ListTextFiles.SelectedItems(0))
                If IO.File.Exists(FilePath) Then TextEditor.OpenFile(FilePath)
            End If
            TextEditor.ShowDialog()
            'If the user has edited the currently displayed text, ask user if they want to reload it
            If Me.m_TextFilePath <> String.Empty AndAlso TextEditor.CurrentFilePath = Me.m_TextFilePath Then
                Select Case Utilities.ShowYesNoMessage("Reload the text file?")
                    Case Windows.Forms.DialogResult.Yes
                        RaiseEvent LoadActivityText(Me, New LoadActivityTextEventArgs(Me.m_TextFilePath))
                End Select
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Shows the activity's options in the property grid on the right panel.
    ''' </summary>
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
        ' Keys.Next is Page Down and Keys.Prior is Page Up; they jump straight to the bottom or
        ' top of the page view.
        If e.KeyCode = Keys.Next Then
            Me.PanelLeft.VerticalScroll.Value = Me.PanelLeft.VerticalScroll.Maximum
            Me.PanelLeft.VerticalScroll.Value = Me.PanelLeft.VerticalScroll.Maximum
        End If
        If e.KeyCode = Keys.Prior Then
            Me.PanelLeft.VerticalScroll.Value = Me.PanelLeft.VerticalScroll.Minimum
            Me.PanelLeft.VerticalScroll.Value = Me.PanelLeft.VerticalScroll.Minimum
        End If
    End Sub

End Class
