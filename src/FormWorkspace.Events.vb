' Runs the workspace window's lifecycle and its activity tabs. On load it shows a splash, reads
' settings, restores window placement, prepares document folders, printing, fonts, the activity
' tree and zoom, and opens a file passed at startup if one exists. LoadActivity builds each
' activity, registers it in Activities under its title and hosts its display on a new tab page.
' While a tab is being built, AllowTabProcessing is off so tab selection does not reach
' SelectionChanged. Closing walks the tabs from last to first and cancels the form close if any
' tab refuses; window geometry, screen, tree folder expansion and printer settings are then
' written through MySettings.AppSettings.
#Region "Imports"

Imports System.IO
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports System.Windows.Forms.ToolStripManager

#End Region

Partial Public Class FormWorkspace
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "CLASS-LEVEL DECLARATIONS"

    Private m_CurrentComboZoomText As String = String.Empty

#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' Set by both LoadActivity overloads to the newly created activity before that activity is
    ''' initiated and placed on a tab.
    ''' </summary>
    Public Property ActiveActivity() As Activity
        Get
            Return _objActiveActivity
        End Get
        Set(ByVal value As Activity)
            _objActiveActivity = value
        End Set
    End Property

    ''' <summary>
    ''' LoadActivity adds each new activity here, keyed by its ActivityTitle, which is also the
    ''' title of its tab.
    ''' </summary>
    Public ReadOnly Property Activities() As ActivityCollection
        Get
            Return _objActivities
        End Get
    End Property
    Private _objActivities As New ActivityCollection

    ''' <summary>
    ''' When False, TabControlWorkspaceSelectionChanged skips SelectionChanged but still calls
    ''' SetZoom. Both LoadActivity overloads clear it while building a tab and set it back to True
    ''' in their Finally blocks, even after an early return or an exception.
    ''' </summary>
    Public Property AllowTabProcessing() As Boolean
        Get
            Return _allowTabProcessing
        End Get
        Set(ByVal value As Boolean)
            _allowTabProcessing = value
        End Set
    End Property

    Public Property LoadingSavedActivity() As Boolean
        Get
            Return _loadingSavedActivity
        End Get
        Set(ByVal value As Boolean)
            _loadingSavedActivity = value
        End Set
    End Property

    Public Property HelpFile() As String
        Get
            Return _helpFile
        End Get
        Set(ByVal value As String)
            _helpFile = value
        End Set
    End Property
    Private _helpFile As String = "\VocabularyWF4.chm"

    Public Property PdfFontSubstitution() As String
        Get
            Return _pdfFontSubstitution
        End Get
        Set(ByVal value As String)
            _pdfFontSubstitution = value
        End Set
    End Property
    Private _pdfFontSubstitution As String = String.Empty

#End Region

    ''' <summary>
    ''' InitializeComponent must run here so the designer controls exist before WorkspaceLoad uses
    ''' them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "FORM EVENT HANDLERS"

#Region "Loading Form"

    ''' <summary>
    ''' The order matters: settings are read before ApplyMainWindowSettings, which uses the saved
    ''' geometry. PauseForEvents keeps messages pumping while the splash is up.
    ''' </summary>
    Private Sub WorkspaceLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Show splash screen for at least 1.6 seconds
        Dim splash As New FormSplash
        splash.Show()
        Utilities.PauseForEvents(1600)
        splash.Close()
        splash.Dispose()

        'Load settings
        MySettings.AppSettings.ReadProperties()
        ' The saved size is applied first, because CalculateFormPosition clamps against Me.Width
        ' and Me.Height.
        ApplyMainWindowSettings()
        MySettings.AppSettings.AddDefaultBadWords()

        'Create control colors that are slightly modified 
        Utilities.CreateModifiedControlColor()

        'Acquire "My Documents" folders
        SetupMyDocFolders()

        'Setup printing and fonts
        PrintUtilities.SetApplicationPrinterAndPageSettings()
        FontUtilities.CheckDefaultFonts()

        ' The Lite edition builds the activity tree through its own setup routine.
        If MyGlobalVariables.Light Then
            SetupActivitiesTreeViewLight()
        Else
            SetupActivitiesTreeView()
        End If

        SetupZoom()

        UpdateStatusBar()

        ' Evaluation is checked first, so it wins if both flags are set. With neither flag set,
        ' the title stays as the designer left it.
        If MyGlobalVariables.Evaluation Then
            Me.Text = "Vocabulary Worksheet Factory 4 Evaluation"
        ElseIf MyGlobalVariables.Light Then
            Me.Text = "Vocabulary Worksheet Factory 4 Lite"
        End If

        'Show start page
        If MySettings.AppSettings.StartPage Then ShowStartPage()

        ' Toolbars start disabled; LoadActivity enables them when an activity is opened.
        DisableToolBars()

        ' A startup path that no longer exists is silently ignored.
        If MyGlobalVariables.OpenWithFilePath <> "" Then
            If IO.File.Exists(MyGlobalVariables.OpenWithFilePath) Then
                OpenDocument(MyGlobalVariables.OpenWithFilePath)
            End If
        End If

        ' The tree, menu and toolbar are enabled only after setup and any startup document load
        ' have finished.
        Me.TreeViewActivities.Enabled = True
        Me.MenuStrip.Enabled = True
        Me.ToolStrip.Enabled = True
        Me.Update()
    End Sub

#End Region

    Private Sub ApplyMainWindowSettings()
        Me.Height = MySettings.AppSettings.AppWindowLocationSize.Height
        Me.Width = MySettings.AppSettings.AppWindowLocationSize.Width

        Dim savedScreen As Screen
        Dim screens As Screen() = Screen.AllScreens
        savedScreen = Nothing

        ' The saved screen is looked up only when there is more than one monitor; otherwise
        ' positioning falls back to the primary screen. Names are compared trimmed and without
        ' control characters, the same way FWorkspaceClosing stores AppScreen.
        If screens.Length > 1 Then
            For Each scr As Screen In screens
                If MySettings.AppSettings.AppScreen = StringUtilities.StripControlCharacters(scr.DeviceName.Trim) Then
                    savedScreen = scr
                    Exit For
                End If
            Next
        End If

        ' CalculateFormPosition corrects the saved Left and Top in the settings object itself, and
        ' the corrected values are applied just below.
        If Not savedScreen Is Nothing Then
            CalculateFormPosition(savedScreen)
        Else
            CalculateFormPosition()
        End If
        Me.Left = MySettings.AppSettings.AppWindowLocationSize.Left
        Me.Top = MySettings.AppSettings.AppWindowLocationSize.Top

        ' A window saved as minimized opens maximized, so the form does not start minimized.
        If MySettings.AppSettings.AppWindowLocationSize.WindowState = CInt(FormWindowState.Maximized) Then
            Me.WindowState = FormWindowState.Maximized
        ElseIf MySettings.AppSettings.AppWindowLocationSize.WindowState = CInt(FormWindowState.Minimized) Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub
    Private Sub CalculateFormPosition()
        CalculateFormPosition(Screen.PrimaryScreen)
    End Sub
    ''' <summary>
    ''' Each axis is checked against one edge only. Example: the working area is 0 to 1920 wide, the
    ''' form is 1000 wide and the saved Left is 1200; since 1200 + 1000 = 2200 exceeds 1920, Left
    ''' becomes 920. If the form is wider than the working area and Left is off the left edge, only
    ''' the left edge is corrected.
    ''' </summary>
    Private Sub CalculateFormPosition(ByVal screen As Screen)
        If MySettings.AppSettings.AppWindowLocationSize.Left < screen.WorkingArea.Left Then
            MySettings.AppSettings.AppWindowLocationSize.Left = screen.WorkingArea.Left
        ElseIf MySettings.AppSettings.AppWindowLocationSize.Left + Me.Width > screen.WorkingArea.Right Then
            MySettings.AppSettings.AppWindowLocationSize.Left = screen.WorkingArea.Right - Me.Width
        End If

        If MySettings.AppSettings.AppWindowLocationSize.Top < screen.WorkingArea.Top Then
            MySettings.AppSettings.AppWindowLocationSize.Top = screen.WorkingArea.Top
        ElseIf MySettings.AppSettings.AppWindowLocationSize.Top + Me.Height > screen.WorkingArea.Bottom Then
            MySettings.AppSettings.AppWindowLocationSize.Top = screen.WorkingArea.Bottom - Me.Height
        End If
    End Sub

    ''' <summary>
    ''' Each folder is acquired on every load. The refresh runs only while InitialActivation is set;
    ''' the flag is then cleared and is saved when the settings are written at close.
    ''' </summary>
    Private Shared Sub SetupMyDocFolders()
        'Only do this once on first installation.
        'Do not do at end of application instance because user may move files into those locations while application is active.
        FolderFileUtilities.AcquireEpigraphsFolder()
        FolderFileUtilities.AcquireWordlistsFolder()
        FolderFileUtilities.AcquireWorksheetsFolder()
        FolderFileUtilities.AcquireSentenceCollectionsFolder()
        FolderFileUtilities.AcquireTextFilesFolder()

        If MySettings.AppSettings.InitialActivation Then
            FolderFileUtilities.RefreshTextFilesFolder()
            FolderFileUtilities.RefreshEpigraphsFolder()
            FolderFileUtilities.RefreshSentenceCollectionsFolder()
            FolderFileUtilities.RefreshWordlistsFolder()
            MySettings.AppSettings.InitialActivation = False
        End If

    End Sub

    ''' <summary>
    ''' CloseAllActivities(False) prompts for each tab, and a Cancel from any tab cancels the close.
    ''' The window state and settings below are still recorded even when the close is cancelled.
    ''' </summary>
    Private Sub FWorkspaceClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            Cursor.Current = Cursors.WaitCursor

            e.Cancel = False
            Dim result As DialogResult = CloseAllActivities(False)
            If result = DialogResult.Cancel Then
                e.Cancel = True
            End If

            ' The window state is always saved. Size and position are saved only in the Normal
            ' state, so maximized bounds never replace the restore bounds.
            MySettings.AppSettings.AppWindowLocationSize.WindowState = CInt(Me.WindowState)

            If Me.WindowState = FormWindowState.Normal Then
                MySettings.AppSettings.AppWindowLocationSize.Height = Me.Height
                MySettings.AppSettings.AppWindowLocationSize.Width = Me.Width
                MySettings.AppSettings.AppWindowLocationSize.Left = Me.Left
                MySettings.AppSettings.AppWindowLocationSize.Top = Me.Top
            End If

            Try
                MySettings.AppSettings.AppScreen = StringUtilities.StripControlCharacters(Screen.FromControl(Me).DeviceName.Trim)
            Catch ex As ObjectDisposedException
                'Prevent error if tab is closed after application close
            End Try

            ' The BlockAppSettingsSave global suppresses all settings writes for this close.
            If Not MyGlobalVariables.BlockAppSettingsSave Then
                SaveAppSettings()
            End If
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Top-level tree nodes are matched by exact text to the four folder expansion flags; nodes
    ''' with any other text are ignored. WriteProperties runs last so every value set above is
    ''' persisted.
    ''' </summary>
    Private Sub SaveAppSettings()
        Try
            Dim folderNode As TreeNode
            For Each folderNode In TreeViewActivities.Nodes
                If folderNode.Text = "Word List" Then
                    MySettings.AppSettings.ActivityFolders.Folder1IsExpanded = folderNode.IsExpanded
                End If
                If folderNode.Text = "Text" Then
                    MySettings.AppSettings.ActivityFolders.Folder2IsExpanded = folderNode.IsExpanded
                End If
                If folderNode.Text = "Sentence" Then
                    MySettings.AppSettings.ActivityFolders.Folder3IsExpanded = folderNode.IsExpanded
                End If
                If folderNode.Text = "Miscellaneous" Then
                    MySettings.AppSettings.ActivityFolders.Folder4IsExpanded = folderNode.IsExpanded
                End If
            Next
        Catch ex As ObjectDisposedException
            'Prevent error if tab is closed after application close
        End Try

        MySettings.AppSettings.LeftPaneWidth = PanelActivities.Width

        PrintUtilities.SaveApplicationPrinterAndPageSettings()

        MySettings.AppSettings.WriteProperties()
    End Sub
#End Region

#Region " PANEL EXERCISE SETS EVENTS"

    Private Sub ButtonHideExerciseSetsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHideExerciseSets.Click
        ShowHideExerciseSetsPanel(True)
    End Sub
    Private Sub ButtonShowExerciseSetsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonShowExerciseSets.Click
        ShowHideExerciseSetsPanel(False)
    End Sub
    ''' <summary>
    ''' Passing True hides the activity panel and its splitter and shows the narrow PanelHideLeft
    ''' strip; False does the reverse. Suspending layout means the three visibility changes cause a
    ''' single relayout.
    ''' </summary>
    Private Sub ShowHideExerciseSetsPanel(ByVal hide As Boolean)
        Me.SuspendLayout()
        If hide Then
            PanelActivities.Visible = False
            SplitterLeft.Visible = False
            PanelHideLeft.Visible = True
        Else
            PanelActivities.Visible = True
            SplitterLeft.Visible = True
            PanelHideLeft.Visible = False
        End If
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' After the 90-degree rotation, the x axis runs down and the y axis runs left, so the text
    ''' reads vertically. The point (18, -17) lands 17 pixels from the strip's left edge and 18
    ''' pixels from its top. The font and brush are created on each paint and disposed here.
    ''' </summary>
    Private Sub PanelHideLeftPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelHideLeft.Paint
        e.Graphics.RotateTransform(90)

        Dim newFont = New Font(PanelHideLeft.Font, FontStyle.Regular)
        Dim textBrush As New SolidBrush(PanelHideLeft.ForeColor)
        e.Graphics.DrawString("Activities", newFont, textBrush, 18, -17)
        textBrush.Dispose()
        newFont.Dispose()
    End Sub

#End Region

#Region " TAB CONTROL EVENTS"
    ''' <summary>
    ''' The tab context menu opens only for a right-click whose Y lies inside the tab header band;
    ''' right-clicks on the page body are ignored.
    ''' </summary>
    Private Sub TabControlWorkspaceMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabControlWorkspace.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If e.Y < Me.TabControlWorkspace.TabsAreaRect.Height Then
                ContextMenuStripTabs.Show(Cursor.Position)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The tab's close button closes the selected tab, with the usual OkToClose prompt.
    ''' </summary>
    Private Sub TabControlWorkspaceClosePressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlWorkspace.ClosePressed
        CloseActivity(False)
    End Sub
    Private Sub TabControlWorkspaceSelectionChanged(ByVal sender As Crownwood.DotNetMagic.Controls.TabControl, _
                                   ByVal oldPage As Crownwood.DotNetMagic.Controls.TabPage, _
                                   ByVal newPage As Crownwood.DotNetMagic.Controls.TabPage) Handles TabControlWorkspace.SelectionChanged
        If AllowTabProcessing Then SelectionChanged()
        SetZoom()
    End Sub
#End Region

#Region "METHODS"

#Region "Activity Methods"

#Region "CloseActivity"

    ''' <summary>
    ''' This always works on the selected tab. The Start Page is removed without a prompt and
    ''' returns OK; removing the last tab disables Close and clears the page label. For other tabs,
    ''' any OkToClose result other than OK becomes Cancel. With no tabs, control leaves the Try
    ''' without a Return, so the function returns the default DialogResult.None.
    ''' </summary>
    Private Function CloseActivity(ByVal skipOkToClose As Boolean) As DialogResult
        Try
            Cursor.Current = Cursors.WaitCursor
            If TabControlWorkspace.TabPages.Count > 0 Then
                If TabControlWorkspace.TabPages(TabControlWorkspace.SelectedIndex).Title = "Start Page" Then
                    TabControlWorkspace.TabPages.Remove(TabControlWorkspace.TabPages(TabControlWorkspace.SelectedIndex))
                    If TabControlWorkspace.TabPages.Count = 0 Then
                        ToolStripMenuItemClose.Enabled = False
                        ToolStripLabelPage.Text = String.Empty
                    End If
                    Return DialogResult.OK
                End If

                If Not skipOkToClose Then
                    Dim result As DialogResult = OkToClose()
                    If result = DialogResult.OK Then
                        UnloadActivity()
                        Return DialogResult.OK
                    Else
                        Return DialogResult.Cancel
                    End If
                Else
                    UnloadActivity()
                    Return DialogResult.OK
                End If
            End If
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

#End Region

#Region "CloseAllActivities"

    ''' <summary>
    ''' The loop runs from the last index down because each close removes a page, which keeps the
    ''' lower indices valid. Each tab is selected first because CloseActivity acts on SelectedIndex,
    ''' and the 200 ms pause lets the selection events run. The first Cancel stops the loop; tabs
    ''' already closed stay closed.
    ''' </summary>
    Private Function CloseAllActivities(ByVal skipOkToClose As Boolean) As DialogResult
        Dim result As DialogResult
        For i As Integer = TabControlWorkspace.TabPages.Count - 1 To 0 Step -1
            TabControlWorkspace.SelectedIndex = i
            Utilities.PauseForEvents(200)
            result = CloseActivity(skipOkToClose)
            If result = DialogResult.No Or result = DialogResult.Cancel Then
                Return DialogResult.Cancel
            End If
        Next
        Return DialogResult.OK
    End Function

#End Region

#Region "CloseAllActivitiesButThis"

    ''' <summary>
    ''' Tabs are compared by title, so every tab whose title equals the selected tab's title is
    ''' kept. The reverse order and the select-then-pause steps serve the same purpose as in
    ''' CloseAllActivities.
    ''' </summary>
    Private Function CloseAllActivitiesButThis(ByVal skipOkToClose As Boolean) As DialogResult
        Dim activeTitle As String = TabControlWorkspace.SelectedTab.Title
        Dim docTitle As String = String.Empty
        For i As Integer = TabControlWorkspace.TabPages.Count - 1 To 0 Step -1
            docTitle = TabControlWorkspace.TabPages(i).Title
            If docTitle = activeTitle Then
            Else
                TabControlWorkspace.SelectedIndex = i
                Utilities.PauseForEvents(200)
                Dim result As DialogResult = CloseActivity(skipOkToClose)
                If result = DialogResult.No Or result = DialogResult.Cancel Then
                    Return DialogResult.Cancel
                End If
            End If
        Next
        Return DialogResult.OK
    End Function

#End Region

#Region "SelectionChanged, Activate, Deactivate"

    ''' <summary>
    ''' The Start Page disables the toolbars but leaves Close enabled. An activity tab is activated
    ''' by its title, which matches the Activities key set in LoadActivity. With no tabs left, the
    ''' toolbars are disabled.
    ''' </summary>
    Private Sub SelectionChanged()
        If TabControlWorkspace.TabPages.Count > 0 Then
            If TabControlWorkspace.TabPages(TabControlWorkspace.SelectedIndex).Title = "Start Page" Then
                Me.DisableToolBars()
                ToolStripMenuItemClose.Enabled = True
                ToolStripLabelPage.Text = String.Empty
            Else
                ActivateActivity(TabControlWorkspace.SelectedTab.Title)
            End If
        Else
            Me.DisableToolBars()
            ToolStripLabelPage.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' A null filePath throws at once. An empty or blank path generates a new activity, while any
    ''' other path loads from the file with the given version. A null activityName skips all the
    ''' work and returns False, and the Finally block still runs. If GetNewActivity returns Nothing,
    ''' the function also returns False.
    ''' </summary>
    Public Function LoadActivity(ByVal activityName As String, ByVal filePath As String, ByVal version As Integer) As Boolean
        If filePath Is Nothing Then Throw New System.ArgumentNullException("filePath")

        Try
            Cursor.Current = Cursors.WaitCursor
            If activityName IsNot Nothing Then
                Dim newActivity As Activity = GetNewActivity(activityName)
                If newActivity Is Nothing Then
                    Return False
                End If
                ' Tab processing is turned off so that adding and selecting the new tab does not
                ' call ActivateActivity on an activity that is still being built.
                Me.ActiveActivity = newActivity
                AllowTabProcessing = False
                EnableToolBars()
                ' The zoom is set from settings before the activity generates its content.
                newActivity.Zoom = MySettings.AppSettings.Zoom

                If filePath.Trim <> String.Empty Then
                    newActivity.Initiate(filePath, version)
                    newActivity.GenerateFromFile()
                Else

                    newActivity.Initiate()
                    newActivity.GenerateOriginal()
                End If

                ' The title serves as the collection key, the tab name and the tab title, and this
                ' shared value links a tab back to its activity.
                newActivity.Key = newActivity.ActivityTitle

                Me.Activities.Add(newActivity, newActivity.Key)
                Dim newTabPage As New Crownwood.DotNetMagic.Controls.TabPage()
                newTabPage.Name = newActivity.ActivityTitle
                newTabPage.Title = newActivity.ActivityTitle
                newTabPage.InactiveTextColor = Color.DarkGray
                newTabPage.Controls.Add(newActivity.AcquireDisplay)
                newTabPage.TabStop = False

                ' A saved activity shows its file path as the tooltip; an unsaved one shows its
                ' title.
                If newActivity.ActivityFilePath.Trim <> String.Empty Then
                    newTabPage.ToolTip = newActivity.ActivityFilePath
                Else
                    newTabPage.ToolTip = newActivity.ActivityTitle
                End If

                ' Shown before the page is added, so the page and the lists on it have their size
                ' when their handles are made (Mono scrolls a list box shorter than one row past
                ' its selected item).
                If Me.TabControlWorkspace.Visible = False Then Me.TabControlWorkspace.Visible = True

                Me.TabControlWorkspace.TabPages.Add(newTabPage)

                ' With tab processing off, this selection change only triggers SetZoom, so the
                ' menu and zoom buttons are refreshed explicitly next.
                Me.TabControlWorkspace.SelectedTab = newTabPage

                MenuUpdate()
                UpdateZoomButtons()
                Return True
            End If
        Finally
            AllowTabProcessing = True
            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' This wizard overload returns False when ActivityName is empty. It always generates fresh
    ''' content from the options instead of reading a file.
    ''' </summary>
    Public Function LoadActivity(ByVal options As WizardOptions) As Boolean
        Try
            Cursor.Current = Cursors.WaitCursor
            If options.ActivityName <> String.Empty Then
                Dim newActivity As Activity = GetNewActivity(options.ActivityName)
                If newActivity Is Nothing Then
                    Return False
                End If
                Me.ActiveActivity = newActivity
                AllowTabProcessing = False
                EnableToolBars()
                newActivity.Zoom = MySettings.AppSettings.Zoom

                newActivity.Initiate(options)
                newActivity.GenerateOriginal()

                newActivity.Key = newActivity.ActivityTitle
                Me.Activities.Add(newActivity, newActivity.Key)

                ' The wizard's data file is selected after the activity is registered and before
                ' its display is placed on the tab.
                Me.ActiveActivity.SelectDataFile(options.DataFilePath)

                Dim newTabPage As New Crownwood.DotNetMagic.Controls.TabPage()
                newTabPage.Name = Me.ActiveActivity.ActivityTitle
                newTabPage.Title = Me.ActiveActivity.ActivityTitle
                newTabPage.InactiveTextColor = Color.DarkGray
                newTabPage.Controls.Add(Me.ActiveActivity.AcquireDisplay)
                newTabPage.TabStop = False

                If newActivity.ActivityFilePath.Trim <> String.Empty Then
                    newTabPage.ToolTip = newActivity.ActivityFilePath
                Else
                    newTabPage.ToolTip = newActivity.ActivityTitle
                End If

                If Not Me.TabControlWorkspace.Visible Then Me.TabControlWorkspace.Visible = True

                Me.TabControlWorkspace.TabPages.Add(newTabPage)

                Me.TabControlWorkspace.SelectedTab = newTabPage

                MenuUpdate()
                UpdateZoomButtons()
                Return True
            End If
        Finally
            AllowTabProcessing = True
            Cursor.Current = Cursors.Default
        End Try
    End Function

#End Region

#End Region

#End Region

End Class
