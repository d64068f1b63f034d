' Loads a collection of epigraph sentences from a file into a list box and lets the user copy one
' into the selection text box, by clicking, by arrow keys or by a random draw. The constructor
' loads the stored epigraphs file if it exists. Open replaces the path, saves it to settings and
' reloads the list, and the editor dialog also reloads it once it closes. All reloads share
' m_CollectionFilePath. Exit and a double-click both close the form with DialogResult OK.
Option Strict On
Option Explicit On
Imports System.Windows.Forms

Public Class FormEpigraphSelector

    ''' <summary>
    ''' Stays empty until a file is found or chosen, so ShowList returns early for an editor reload
    ''' with no file set.
    ''' </summary>
    Private m_CollectionFilePath As String = String.Empty

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim epigraphFilePath As String = FolderFileUtilities.AcquireEpigraphsFilePath
        ' When the stored file is missing, the list stays empty until the user opens a file.
        If (System.IO.File.Exists(epigraphFilePath)) Then
            m_CollectionFilePath = epigraphFilePath

            ShowList(m_CollectionFilePath)
        End If

        ' Lets the form's KeyDown handler see the Ctrl shortcuts even while the list box has
        ' focus.
        KeyPreview = True
        'Add any initialization after the InitializeComponent() call.
    End Sub

#Region "File Menu"

    Private Sub ToolStripMenuItemOpenClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOpen.Click, _
         ToolStripButtonOpen.Click
        OpenList()
    End Sub

    Private Sub ToolStripMenuItemExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExit.Click
        DialogResult = DialogResult.OK
    End Sub

#End Region

#Region "Edit Menu"
    Private Sub ToolStripMenuItemRandomSelectionClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemRandomSelection.Click, _
    ToolStripButtonRandomSelection.Click
        ShowRandomText()
    End Sub

    Private Sub ToolStripMenuItemSortAlphabeticallyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSortAlphabetically.Click, _
    ToolStripButtonSortAlphabetically.Click
        SortEpigraphs()
    End Sub

    Private Sub ToolStripMenuItemQuotationAndRiddleEditorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemQuotationAndRiddleEditor.Click, _
    ToolStripButtonEditor.Click
        ShowEditor()
    End Sub

    Private Sub ShowEditor()
        Using formEditEpigraphs As New FormEditEpigraphs
            formEditEpigraphs.ShowDialog()
            ' Reloads from the current path after the editor closes, so edits to that file show up
            ' in the list.
            ShowList(m_CollectionFilePath)
        End Using
    End Sub
#End Region

#Region "Help Menu"

    Private Sub ToolStripMenuItemHelpTopicsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHelpTopics.Click
        Help.ShowHelp(Me, Application.StartupPath & FormWorkspace.HelpFile, HelpNavigator.Topic, "/Select_Epigraph.htm")
    End Sub
#End Region

#Region "Methods"
    Private Sub OpenList()
        Using dialogOpen As New OpenFileDialog
            With dialogOpen
                .ValidateNames = True
                .InitialDirectory = FolderFileUtilities.AcquireEpigraphsFolder
                .Filter = "Epigraph Text (*.vqr)|*.vqr"
                ' The path and setting change only on OK, so cancelling keeps the previous file
                ' and list.
                If (.ShowDialog = DialogResult.OK) Then
                    m_CollectionFilePath = .FileName
                    If (m_CollectionFilePath Is Nothing) Then
                        Exit Sub
                    Else
                        MySettings.AppSettings.EpigraphsFile = m_CollectionFilePath
                    End If
                Else
                    Exit Sub
                End If
            End With
        End Using
        Utilities.PauseForEvents(100)

        ShowList(m_CollectionFilePath)
    End Sub

    Public Sub ShowList(ByVal filePath As String)

        ' A blank or whitespace-only path leaves the current list untouched.
        If (filePath.Trim = String.Empty) Then
            Exit Sub
        End If

        Try
            Cursor.Current = Cursors.WaitCursor

            Dim sentenceCollection As ArrayList = XmlUtilities.GetSentenceCollection(filePath, "Epigraphs")
            ' Nothing means the file could not be read as an epigraph collection; the old list
            ' stays and the warning names only the file.
            If (sentenceCollection Is Nothing) Then
                Dim message As String = My.Resources.MessageEpigraphCollectionFile1 & _
                                System.IO.Path.GetFileName(filePath) & _
                                My.Resources.MessageEpigraphCollectionFile2
                Utilities.ShowWarningMessage(message)
                Exit Sub
            End If

            Dim errorMessage As String = String.Empty

            ' BeginUpdate stops a repaint for each added item, and Clear drops the previous
            ' collection first.
            ListBox1.BeginUpdate()
            ListBox1.Items.Clear()
            For i As Integer = 0 To sentenceCollection.Count - 1

                ListBox1.Items.Add(sentenceCollection(i))

            Next i
            ListBox1.EndUpdate()

        Finally
            ' Restores the cursor on the warning exit and on exceptions as well as on success.
            Cursor.Current = Cursors.Default

        End Try

    End Sub
    Public Sub ShowRandomText()

        If (ListBox1.Items.Count > 0) Then
            Dim myIndex As Integer
            ' Rnd returns a value in [0, 1), so this gives an index from 0 to Count-1. With 5
            ' items and Rnd 0.93, 4.65 truncates to 4, the last item.
            myIndex = CInt(Int((ListBox1.Items.Count * Rnd())))

            TextBoxSelection.Text = CStr(ListBox1.Items(myIndex))
        End If

    End Sub
    Private Sub SortEpigraphs()
        ' Sorting stays on for later reloads, so items added by ShowList are also kept in order.
        ListBox1.Sorted = True
    End Sub
#End Region

#Region "Event Handlers"

    Private Sub ListBox1MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseUp
        ' A Shift-click, used to extend a selection, does not copy text; only a single selected
        ' item is copied.
        If (ListBox1.SelectedItems.Count = 1) AndAlso (System.Windows.Forms.Control.ModifierKeys <> Keys.Shift) Then
            TextBoxSelection.Text = CStr(ListBox1.SelectedItem)
        End If
    End Sub

    Private Sub ListBox1KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyUp
        ' Only arrow-key moves copy the new selection, matching the mouse behaviour.
        If (System.Windows.Forms.Keys.Up = e.KeyCode) Or (Keys.Down = e.KeyCode) Then
            If (ListBox1.SelectedItems.Count = 1) Then
                TextBoxSelection.Text = CStr(ListBox1.SelectedItem)
            End If
        End If
    End Sub

    Private Sub ListBox1DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        ' Closes with OK; the MouseUp that precedes the double-click has already copied the item.
        DialogResult = DialogResult.OK
    End Sub

#End Region

#Region "Form Level Shortcut Keys"
    Private Sub FormEpigraphSelectorKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        ' Ctrl+R, Ctrl+S, Ctrl+O and Ctrl+E run the same actions as the menu and toolbar items.
        If (e.Control) Then
            Select Case e.KeyCode
                Case Keys.R
                    Me.ShowRandomText()
                Case Keys.S
                    Me.SortEpigraphs()
                Case Keys.O
                    OpenList()
                Case Keys.E
                    ShowEditor()
            End Select
        End If

    End Sub
#End Region

End Class
