Imports System.IO
Imports System.Xml 'file reading

Partial Public MustInherit Class SentenceActivity
    Inherits Activity

#Region "Variables"
    ''' <summary>
    ''' ActiveSentences is never replaced. LoadActiveSentences copies its texts into
    ''' WorkingSentences.
    ''' </summary>
    Private _activeSentences As New SentenceCollection 'storage variable
    Private _display As New UserInterfaceSentences 'storage variable
    Private _workingSentences As New SentenceCollection 'storage variable
    Private _sentenceCollectionFilePath As String = String.Empty 'storage variable
    Private disposedValue As Boolean
#End Region

#Region "Properties"
    ''Handles interaction between class and the user.
    Public ReadOnly Property ActiveSentences() As SentenceCollection
        Get
            Return _activeSentences
        End Get
    End Property
    ''Handles interaction between class and the user.
    Public Property Display() As UserInterfaceSentences
        Get
            Return _display
        End Get
        Set(ByVal value As UserInterfaceSentences)
            _display = value
        End Set
    End Property
    Public ReadOnly Property WorkingSentences() As SentenceCollection
        Get
            Return _workingSentences
        End Get
    End Property
    ''The sentence collection selected for use with the activity.
    <System.ComponentModel.Browsable(True)>
    Public Property SentenceCollectionFilePath() As String
        Get
            Return _sentenceCollectionFilePath
        End Get
        Set(ByVal value As String)
            _sentenceCollectionFilePath = value
        End Set
    End Property
#End Region

#Region "Constructors"
    ''Default Constructor
    Protected Sub New()
        ' Display already exists from its field initializer, so its events can be hooked here in
        ' the constructor.
        ActivityType = "Sentence" 'set activity type
        Display.Dock = DockStyle.Fill 'set up docking
        AddHandler Display.LoadActivitySentences, AddressOf LoadSentenceCollection
        AddHandler Display.MyPropertyGrid.OnRefresh, AddressOf OnDocumentRefresh
        AddHandler Display.MyPropertyGrid.OnGenerate, AddressOf OnExerciseSetGenerate
        AddHandler Display.MyPropertyGrid.OnEditTitleGroup, AddressOf OnEditTitleGroup
    End Sub
#End Region

#Region "Public Methods"
    ''Initiates the Activity for use.
    Public Overrides Sub Initiate()
        MyBase.Initiate() 'base class functionality
        ShowSentenceCollectionDisplay() 'show files
    End Sub
    ''Initiates the Activity for use.
    ' <param name="filePath">Where the file is located.</param>
    ' <param name="version">Sets if the file is a child or root.</param>
    Public Overrides Sub Initiate(ByVal filePath As String, ByVal version As Integer)
        MyBase.Initiate(filePath, version) 'base class functionality
        ShowSentenceCollectionDisplay() 'show files
    End Sub
    ''Initiates the Activity for use.
    ' <param name="options">Properties and settings to be used in the Activity.</param>
    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        ShowSentenceCollectionDisplay() 'show files
    End Sub
    ''Sends the display to be shown with MDI control.
    ' <returns>User control</returns>
    ' <summary>
    ' This is called by the MDI control to get the display to load for the activity.
    Public Overrides Function AcquireDisplay() As UserControl
        Return Display
    End Function
    ''Used by ancestor controls.
    ' <returns>float</returns>
    Public Overrides Function AcquireDisplayWidth() As Single
        Return Display.PanelLeft.Width
    End Function
    ''Used by ancestor controls.
    ' <returns>float</returns>
    Public Overrides Function AcquireDisplayHeight() As Single
        Return Display.PanelLeft.Height
    End Function
    ''Refreshes the property grid on the Activity for use.
    Public Overrides Sub RefreshPropertyGrid()
        Display.MyPropertyGrid.Refresh()
    End Sub
    ''Refreshes the file list used for the activity.
    Public Overrides Sub RefreshDataFiles()
        Display.RefreshFiles() 'called to attain the files
    End Sub
    ''Gets the max number Sentences.
    ' <returns>int.</returns>
    ' <summary>
    ' Used by the control that contains thia activity.
    ' Gets the number of Sentences that are in the sentence collection.
    Public Overridable Function AcquireMaximumSentences() As Integer

    End Function
    ''Selects a file to be used for testing.
    Public Overrides Sub SelectDataFileForTesting()
        Display.SelectDataFile("Sentences 1.vsc") 'Select a Sentence file to draw in
    End Sub
    ''Used to find and update any information about the display that can change during the course of the application.
    Public Sub ShowSentenceCollectionDisplay()
        ' If the collections folder is missing, the file list and the highlight stay as they were.
        If Directory.Exists(FolderFileUtilities.AcquireSentenceCollectionsFolder()) Then
            Display.ShowFiles(FolderFileUtilities.AcquireSentenceCollectionsFolder())                                       'show sentence collection files
            Display.HighlightSelectedFile(SentenceCollectionFilePath)                                                       'Highlights the selected file
        End If
    End Sub
    ' <param name="sender">Object information is coming from.</param>
    ' <param name="e">Event information.</param>
    ' <summary>
    ' Load the sentence template.
    Private Sub LoadSentenceCollection(sender As Object, e As LoadActivitySentencesEventArgs)
        ' An event without arguments has no path to load, so it is rejected before the cursor
        ' changes.
        If e Is Nothing Then
            Throw New ArgumentNullException("e")
        End If
        Try
            Cursor.Current = Cursors.WaitCursor                                     'set the cursurs
            ' The path is stored before the file is read, so it stays set even when the read fails
            ' and the warning below is shown.
            SentenceCollectionFilePath = e.Path
            'Gets the list of strings
            Dim SentencesOnFile As ArrayList = XmlUtilities _
                .GetSentenceCollection(SentenceCollectionFilePath, "Sentences")
            ' A Nothing result means the file could not be read as a sentence collection. The user
            ' is warned with the file name, and the working sentences and pages are left
            ' untouched.
            If SentencesOnFile Is Nothing Then
                Utilities.ShowWarningMessage(My.Resources.MessageSentenceCollectionFile1 & _
               Path.GetFileName(SentenceCollectionFilePath) & My.Resources.MessageSentenceCollectionFile2)
                Exit Sub
            End If
            ' The old sentences are cleared only after a successful read, so a load replaces the
            ' list rather than adding to it.
            WorkingSentences.Clear() 'clear the Sentences
            'add the strings to the list
            For i As Integer = 0 To SentencesOnFile.Count - 1
                Dim mySentence As New Sentence
                ' Each entry becomes a new Sentence with only OriginalText set, in file order.
                mySentence.OriginalText = SentencesOnFile.Item(i)
                WorkingSentences.Add(mySentence)
            Next i
            ' Regenerate runs only once the working list is complete.
            Regenerate()
        Finally
            ' The Finally block restores the cursor after the early Exit Sub and after an
            ' exception too.
            Cursor.Current = Cursors.Default     'set cursor
        End Try
    End Sub
    ''Assigns the active words to the word collection
    Public Sub LoadActiveSentences()
        ' This appends to WorkingSentences without clearing it. Each copy is a new Sentence
        ' carrying only the text, so editing a working sentence leaves the active one unchanged.
        Dim index As Integer = 1                                                                                        'used to hold information for loops
        If ActiveSentences.Count > 0 Then
            For index = 0 To ActiveSentences.Count - 1
                Dim mySentence As New Sentence                                                                          'used to hold information
                mySentence.OriginalText = ActiveSentences.Item(index).OriginalText
                WorkingSentences.Add(mySentence)
            Next
        End If
    End Sub
    ''Sets data to be saved with the entity itself.
    ' <summary>
    ' This gets the settings for the activity.
    Public Overrides Sub SaveActivitySettings()
        ' The grid's current expand or collapse state is stored in PropertyExpansion before
        ' MyBase.SaveActivitySettings runs.
        PropertyExpansion = Display.MyPropertyGrid.SavePropertyExpansion(PropertyExpansion)                             'save property expansions
        MyBase.SaveActivitySettings()
    End Sub
    ''Draws the actual page.
    Public Overrides Sub DrawPage()
        ' A width or height under 200 falls back to 850 by 1100.
        If BoundsWidth < 200 Then BoundsWidth = 850                                                                     'make sure the page is a proper size
        If BoundsHeight < 200 Then BoundsHeight = 1100                                                                  'make sure the page is a proper size
        ' Zoom is kept within 0.25 to 3. For example, 850 x 1100 at zoom 1.5 gives a 1275 x 1650
        ' picture box.
        If Zoom < 0.25 Then Zoom = 0.25D                                                                                'portrait is the minimum zoom
        If Zoom > 3.0 Then Zoom = 3D                                                                                    'three is the maximum zoom
        Display.PictureBoxPage.Width = Convert.ToInt32(BoundsWidth * Zoom)                                              'resize page
        Display.PictureBoxPage.Height = Convert.ToInt32(BoundsHeight * Zoom)
        ' The bottom margin button sits 10 pixels below and 10 pixels right of the page's lower
        ' right corner.
        Display.ButtonBottomMargin.Top = Display.PictureBoxPage.Top + Display.PictureBoxPage.Height + 10                                  'set up the bottom margin button
        Display.ButtonBottomMargin.Left = Display.PictureBoxPage.Left + Display.PictureBoxPage.Width + 10
        ' A new bitmap is made at the zoomed size on every DrawPage. PageGraphics is bound to it,
        ' and RedrawPage reuses that binding.
        If PageGraphics IsNot Nothing Then PageGraphics.Dispose()
        Dim oldImage As Image = Display.PictureBoxPage.Image
        Display.PictureBoxPage.Image = New Bitmap(Display.PictureBoxPage.Width, Display.PictureBoxPage.Height, Imaging.PixelFormat.Format24bppRgb)    'set up the page
        If oldImage IsNot Nothing Then oldImage.Dispose()
        PageGraphics = Graphics.FromImage(Display.PictureBoxPage.Image)
        ' CurrentPage is pulled back to the last page. Pages must hold at least one page, or the
        ' index becomes -1.
        If CurrentPage > Pages.Count - 1 Then CurrentPage = Pages.Count - 1
        PageDraw(Pages(CurrentPage), PageGraphics, 0, 0, CSng(Zoom), ShowAnswerKey, False)                              'draw the page
        Display.PictureBoxPage.Visible = True                                                                           'show the page
        Display.PictureBoxPage.Refresh()
    End Sub
    ''Redraws the page.
    Public Overrides Sub RedrawPage()
        ' This reuses the PageGraphics and bitmap from the last DrawPage. DrawPage must run first,
        ' and a size or zoom change needs DrawPage, not this.
        If CurrentPage > Pages.Count - 1 Then CurrentPage = Pages.Count - 1                                             'set the current page
        PageDraw(Pages(CurrentPage), PageGraphics, 0, 0, CSng(Zoom), ShowAnswerKey, False)                              'draw the page
        Display.PictureBoxPage.Refresh()
    End Sub
    ''Assists the loading of legacy files.
    ' <param name="navigator">Current location of the navigator tool reading the XmlDocument.</param>
    ' <summary>
    ' This is called to ensure loading of a legacy Activity.
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)
    End Sub
    ''Shuts down the activity.
    Public Overrides Sub CloseActivity()
        ' Settings are saved on close only while the save-options box is ticked.
        If Display.CheckBoxSaveOptions.Checked Then SaveActivitySettings()                                              'save settings
    End Sub
#End Region

#Region "Protected Methods"

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes repeat calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                ' Handlers are removed before Display is disposed, so grid events no longer reach
                ' this activity.
                RemoveHandler Display.LoadActivitySentences, AddressOf LoadSentenceCollection
                RemoveHandler Display.MyPropertyGrid.OnRefresh, AddressOf OnDocumentRefresh
                RemoveHandler Display.MyPropertyGrid.OnGenerate, AddressOf OnExerciseSetGenerate
                RemoveHandler Display.MyPropertyGrid.OnEditTitleGroup, AddressOf OnEditTitleGroup
                If _activeSentences IsNot Nothing Then
                    _activeSentences.Dispose()
                End If
                If _workingSentences IsNot Nothing Then
                    _workingSentences.Dispose()
                End If
                If _display IsNot Nothing Then
                    _display.Dispose()
                End If
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region

End Class
