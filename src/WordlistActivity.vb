' Abstract base for activities built from a wordlist: it owns the display control and a set of
' wordlist collections that successive steps derive from one another. The constructor wires the
' display's events, so choosing a wordlist in the display copies its items into ActivityWordlist
' and regenerates the document. Generation narrows ActivityWordlist to WorkingWordlist (selected,
' filtered and capped by AcquireMaximumWords), then to PlacedWordlist, and FillWordBankList orders
' words for a bank. Opening a saved document runs Initiate with a path, which then restores the
' original wordlist. DrawPage builds the page bitmap and graphics that RedrawPage later reuses.
Imports ZallaLor.VocabularyWF4.Events
Imports ZallaLor.VocabularyWF4.My.Resources

Public MustInherit Class WordlistActivity : Inherits Activity
    ''' <summary>
    ''' Path of the wordlist the activity was built from; AcquireOriginalWordlistForOpenedDocument
    ''' reads it back when no words were restored with the document.
    ''' </summary>
    Private _wordlistFilePath As String = String.Empty
    Private _display As New UserInterfaceWordlists
    Private _legacyWordlist As New WordlistCollection
    ''' <summary>
    ''' Master list of every word with its Selected and Filtered flags; it is the source for
    ''' LoadWorkingWordlist and the target of UpdateWordlistSelectionChanges.
    ''' </summary>
    Private _activityWordlist As New BaseWordlistCollection
    Private _workingWordlist As New WordlistCollection
    Private _activeWordlist As New WordlistCollection
    Private _placedWordlist As New WordlistCollection
    Private _wordBankList As New WordlistCollection
    Private _cluesList As New WordlistCollection
    Private _unplacedWordlist As New WordlistCollection
    <System.ComponentModel.Browsable(True)> Public Property WordlistFilePath() As String
        Get
            Return _wordlistFilePath
        End Get
        Set(ByVal value As String)
            _wordlistFilePath = value
        End Set
    End Property
    Public Property Display() As UserInterfaceWordlists
        Get
            Return _display
        End Get
        Set(ByVal value As UserInterfaceWordlists)
            _display = value
        End Set
    End Property
    Public ReadOnly Property LegacyWordlist() As WordlistCollection
        Get
            Return _legacyWordlist
        End Get
    End Property
    Public ReadOnly Property ActivityWordlist() As BaseWordlistCollection
        Get
            Return _activityWordlist
        End Get
    End Property
    Public ReadOnly Property WorkingWordlist() As WordlistCollection
        Get
            Return _workingWordlist
        End Get
    End Property
    Public ReadOnly Property ActiveWordlist() As WordlistCollection
        Get
            Return _activeWordlist
        End Get
    End Property
    Public ReadOnly Property PlacedWordlist() As WordlistCollection
        Get
            Return _placedWordlist
        End Get
    End Property
    Public ReadOnly Property WordBankList() As WordlistCollection
        Get
            Return _wordBankList
        End Get
    End Property
    Public ReadOnly Property CluesList() As WordlistCollection
        Get
            Return _cluesList
        End Get
    End Property
    Public ReadOnly Property UnplacedWordlist() As WordlistCollection
        Get
            Return _unplacedWordlist
        End Get
    End Property
    'Constructor
    Protected Sub New()
        MyBase.New()
        ' Sets the activity kind for the base class, then wires the four display events whose
        ' handlers Dispose removes again.
        MyBase.ActivityType = "Wordlist"
        Me.Display.Dock = DockStyle.Fill
        AddHandler Display.LoadActivityWordlist, AddressOf LoadActivityWordlist
        AddHandler Display.MyPropertyGrid.OnRefresh, AddressOf OnDocumentRefresh
        AddHandler Display.MyPropertyGrid.OnGenerate, AddressOf OnExerciseSetGenerate
        AddHandler Display.MyPropertyGrid.OnEditTitleGroup, AddressOf OnEditTitleGroup
    End Sub
#Region " 1. Initiate methods "
    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ShowWordlists()
    End Sub
    Public Overrides Sub Initiate(ByVal filePath As String, ByVal version As Integer)
        MyBase.Initiate(filePath, version)
        ShowWordlists()
        ' Runs after ShowWordlists so the file list is in place before the saved wordlist is
        ' loaded into the display.
        AcquireOriginalWordlistForOpenedDocument()
    End Sub
    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        ShowWordlists()
    End Sub
    Public Overrides Function AcquireDisplay() As UserControl
        Return Display
    End Function
    Public Overrides Function AcquireDisplayWidth() As Single
        Return Display.PanelLeft.Width
    End Function
    Public Overrides Function AcquireDisplayHeight() As Single
        Return Display.PanelLeft.Height
    End Function
    Public Overrides Sub RefreshPropertyGrid()
        Display.MyPropertyGrid.Refresh()
    End Sub
    ''' <summary>
    ''' Unless a subclass overrides it, this returns 0; LoadWorkingWordlist still keeps one word in
    ''' that case, because its cap is checked only after each word is taken.
    ''' </summary>
    Public Overridable Function AcquireMaximumWords() As Integer
    End Function
    ''' <summary>
    ''' Unless overridden this returns False, so LoadWorkingWordlist sorts its random picks back
    ''' into list order.
    ''' </summary>
    Public Overridable Function IsRandomized() As Boolean
    End Function
    Public Overrides Sub RefreshDataFiles()
        Display.RefreshFiles()
    End Sub
    Public Sub ShowWordlists()
        Try
            ' The file list is shown only when the wordlists folder exists; an
            ' AccessViolationException while listing is swallowed and leaves the display as it
            ' was.
            If IO.Directory.Exists(FolderFileUtilities.AcquireWordlistsFolder) Then
                Me.Display.ShowFiles(FolderFileUtilities.AcquireWordlistsFolder)
            End If
        Catch ex As AccessViolationException
        End Try
    End Sub
    Public Overrides Sub SelectDataFileForTesting()
        Me.Display.SelectDataFile("Glaciation.vwl")
    End Sub
#End Region
#Region " 2. Open saved document "
    Public Sub AcquireOriginalWordlistForOpenedDocument()
        ' Legacy items are added to ActivityWordlist first; if any arrive, the count check below
        ' skips reading the wordlist file.
        If OpenedFromLegacyFile Then ApplyWordlistFromLegacyFile()
        If ActivityWordlist.Count = 0 Then
            Dim wordlist As BaseWordlistCollection = FolderFileUtilities.WordlistFromFile(Me.WordlistFilePath)
            ' When the file cannot be read, the method returns before the display is updated, so
            ' the display keeps its previous list.
            If wordlist Is Nothing Then Exit Sub
            ActivityWordlist.GetCopy(wordlist)
        End If
        Me.Display.LoadSavedActivityWordlist(ActivityWordlist, Me.WordlistFilePath.Trim)
    End Sub
    ''' <summary>
    ''' Handler for the display's LoadActivityWordlist event: it records the new path, replaces
    ''' ActivityWordlist with the display's original items and regenerates the document.
    ''' </summary>
    Private Sub LoadActivityWordlist(ByVal sender As Object, ByVal e As LoadActivityWordlistEventArgs)
        If e Is Nothing Then Throw New ArgumentNullException("e")
        Me.WordlistFilePath = e.Path
        If ActivityWordlist Is Nothing Then
            _activityWordlist = New BaseWordlistCollection
        Else
            ActivityWordlist.Clear()
        End If
        For Each index As BaseWordItem In Display.OriginalWordlist
            ActivityWordlist.Add(index)
        Next
        Me.Regenerate()
    End Sub

#End Region
#Region "3. New wordlist"
    Public Sub UpdateWordlistSelectionChanges()
        If Display.WordlistSelectionChange Then
            ' Checkbox states are copied by position, so item i of the CheckedListBox must match
            ' FilteredWordlist(i); positions past the end of the filtered list are ignored.
            For index As Integer = 0 To Display.CheckedListBox.Items.Count - 1
                Try
                    Dim swap As Boolean = Display.CheckedListBox.GetItemChecked(index)
                    Display.FilteredWordlist(index).Selected = swap
                Catch ex As ArgumentOutOfRangeException
                End Try
            Next
            'map the displyed wordlist to the activity wordlist
            For Each _worditem As BaseWordItem In Display.FilteredWordlist
                Try
                    ' Each filtered item's Index is used as a position in ActivityWordlist, so the
                    ' two agree only while Index equals the item's place there; indexes out of
                    ' range are skipped.
                    ActivityWordlist.Item(_worditem.Index).Selected = _worditem.Selected
                Catch ex As ArgumentOutOfRangeException
                End Try
            Next
        End If
    End Sub
#End Region
#Region " 4. Generate document "
    Public Sub ApplyWordlistFromLegacyFile()
        Dim _firstWordlist As WordlistCollection = Me.LegacyWordlist
        ' Every legacy item becomes a BaseWordItem marked Filtered, so all of them pass the filter
        ' test in LoadWorkingWordlist; ActivityWordlist is not cleared first.
        For Each wordItem As WordItem In _firstWordlist
            Dim index As New BaseWordItem
            index.Index = wordItem.WordNumber
            index.Word = wordItem.Word.Trim
            index.Clue = wordItem.Clue
            index.Filtered = True
            index.Selected = wordItem.Selected
            ActivityWordlist.Add(index)
        Next
        WorkingWordlist.Clear()
        ' Only active legacy items go into WorkingWordlist, and a blank clue is replaced by the
        ' word itself so each entry has a clue.
        For Each wordItem As WordItem In _firstWordlist
            If wordItem.Active Then
                Dim newItem As New WordItem
                newItem.WordNumber = wordItem.WordNumber
                newItem.Word = wordItem.Word.Trim
                newItem.Clue = wordItem.Clue.Trim
                If newItem.Clue.Trim = String.Empty Then
                    newItem.Clue = newItem.Word.Trim
                End If
                newItem.Active = wordItem.Active
                newItem.Placed = wordItem.Placed
                WorkingWordlist.Add(newItem)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds WorkingWordlist from items that are both Selected and Filtered; with no such items
    ''' it warns and leaves WorkingWordlist empty.
    ''' </summary>
    Public Sub LoadWorkingWordlist()
        Dim index As Integer
        Dim maxWords As Integer = AcquireMaximumWords()
        WorkingWordlist.Clear()
        If ActivityWordlist Is Nothing Then _activityWordlist = New BaseWordlistCollection
        If ActivityWordlist.Count < 1 Then Return
        Dim selectedWordlist As New WordlistCollection
        For index = 0 To ActivityWordlist.Count - 1
            If ActivityWordlist(index).Selected = True And _
            ActivityWordlist(index).Filtered = True Then
                Dim wordItem As New WordItem
                wordItem.WordNumber = ActivityWordlist(index).Index
                wordItem.Word = ActivityWordlist(index).Word.Trim
                wordItem.Clue = ActivityWordlist(index).Clue.Trim
                selectedWordlist.Add(wordItem)
            End If
        Next
        If selectedWordlist.Count < 1 Then
            Utilities.ShowWarningMessage(MessageNoWordsSelected)
            Return
        End If
        Dim generatorSelector As New RandomGenerator
        ' Each value from RandomNumbers is later used as an index into selectedWordlist, so the
        ' values must lie between 0 and Count - 1.
        Dim randomValues(selectedWordlist.Count - 1) As Integer
        generatorSelector.RandomNumbers(randomValues)
        Dim selection() As Integer = Nothing
        For index = 0 To randomValues.Length - 1
            ReDim Preserve selection(index)
            selection(index) = randomValues(index)
            ' Caps the selection at maxWords entries: with 10 selected words and maxWords 4,
            ' randomValues(0) to randomValues(3) are kept. Since the test follows the assignment,
            ' at least one entry is always kept.
            If index + 1 >= maxWords Then Exit For
        Next
        ' For a non-randomized activity the chosen indices are sorted, so the subset is random but
        ' the words keep their list order; for example picks 7, 2, 5 become 2, 5, 7.
        If Not Me.IsRandomized Then Array.Sort(selection)
        For index = 0 To selection.Length - 1
            Dim wordItem As New WordItem
            wordItem.WordNumber = selectedWordlist.Item(selection(index)).WordNumber
            wordItem.Word = selectedWordlist.Item(selection(index)).Word.Trim
            wordItem.Clue = selectedWordlist.Item(selection(index)).Clue.Trim
            ' A blank clue falls back to the word, and every entry is marked Active and Placed, so
            ' LoadPlacedWordlist keeps all of them.
            If wordItem.Clue.Trim = String.Empty Then
                wordItem.Clue = wordItem.Word.Trim
            End If
            wordItem.Active = True
            wordItem.Placed = True
            WorkingWordlist.Add(wordItem)
        Next
    End Sub
    ''' <summary>
    ''' Copies only placed words from WorkingWordlist; Active and Placed are not copied, so the new
    ''' items keep the WordItem defaults.
    ''' </summary>
    Public Sub LoadPlacedWordlist()
        PlacedWordlist.Clear()
        If WorkingWordlist.Count > 0 Then
            For Each wordItem As WordItem In WorkingWordlist
                If wordItem.Placed Then
                    Dim newItem As New WordItem
                    newItem.Word = wordItem.Word.Trim
                    newItem.Clue = wordItem.Clue.Trim
                    newItem.WordNumber = wordItem.WordNumber
                    PlacedWordlist.Add(newItem)
                End If
            Next
        End If
    End Sub
    Public Sub FillWordBankList(ByVal wordlist As WordlistCollection, ByVal wordOrder As WordOrderEnumeration)
        WordBankList.Clear()
        If wordlist.Count = 0 Then Return
        Dim numbers As Integer()
        ' ListBoxes serve only as item lists for GetNumericOrder and sorting; both are disposed at
        ' the end.
        Dim checkedList As New ListBox
        For Each index As WordItem In wordlist
            checkedList.Items.Add(index.WordNumber)
        Next
        numbers = Utilities.GetNumericOrder(checkedList)
        Dim orderedList As New ListBox
        Dim swap As String = String.Empty
        For index As Integer = 0 To numbers.Length - 1
            For Each indexItem As WordItem In wordlist
                ' The first item whose WordNumber matches is used, so when numbers repeat only
                ' that item's word goes into the bank.
                If indexItem.WordNumber = numbers(index) Then
                    swap = indexItem.Word.ToString
                    orderedList.Items.Add(swap)
                    Exit For
                End If
            Next
        Next
        Select Case wordOrder
            ' Original keeps the order that GetNumericOrder returned.
            Case WordOrderEnumeration.Original
            Case WordOrderEnumeration.Random
                Dim generatorSelector As New RandomGenerator
                Dim randomValues(orderedList.Items.Count - 1) As Integer
                generatorSelector.RandomNumbers(randomValues)
                Dim tempList As New ListBox
                For index As Integer = 0 To orderedList.Items.Count - 1
                    ' The random values act as positions in orderedList, so the new order is
                    ' whatever arrangement of positions RandomNumbers produced.
                    tempList.Items.Add(orderedList.Items.Item(randomValues(index)))
                Next
                orderedList.Items.Clear()
                orderedList.Items.AddRange(tempList.Items)
                tempList.Dispose()
            Case WordOrderEnumeration.Alphabetical
                ' Setting Sorted makes the ListBox sort its items as strings, which gives
                ' alphabetical order.
                orderedList.Sorted = True
        End Select
        For index As Integer = 0 To orderedList.Items.Count - 1
            Dim wordItem As New WordItem
            ' Bank entries carry only the word, without clue or number.
            wordItem.Word = CStr(orderedList.Items.Item(index))
            WordBankList.Add(wordItem)
        Next
        checkedList.Dispose()
        orderedList.Dispose()
    End Sub
#End Region
#Region " 5. Save document "
    Public Overrides Sub SaveActivitySettings()
        ' The property grid's expansion state is stored before the base class saves the settings,
        ' so it is saved along with them.
        Me.PropertyExpansion = Display.MyPropertyGrid.SavePropertyExpansion(Me.PropertyExpansion)
        MyBase.SaveActivitySettings()
    End Sub
#End Region
#Region " 6. Drawing page "
    Public Overrides Sub DrawPage()
        ' Bounds below 200 are replaced by 850 by 1100, and Zoom is clamped to 0.25 to 3, so a 850
        ' by 1100 page at zoom 1.5 gives a 1275 by 1650 bitmap.
        If BoundsWidth < 200 Then BoundsWidth = 850
        If BoundsHeight < 200 Then BoundsHeight = 1100
        If Convert.ToDouble(Me.Zoom) < 0.25 Then
            Zoom = 0.25D
        End If
        If Convert.ToDouble(Zoom) > 3 Then
            Zoom = 3D
        End If
        Display.PictureBoxPage.Width = Convert.ToInt32(BoundsWidth * Zoom)
        Display.PictureBoxPage.Height = Convert.ToInt32(BoundsHeight * Zoom)
        ' The margin button is placed 10 pixels below and 10 pixels right of the page image.
        Display.ButtonBottomMargin.Top = Display.PictureBoxPage.Top + Display.PictureBoxPage.Height + 10
        Display.ButtonBottomMargin.Left = Display.PictureBoxPage.Left + Display.PictureBoxPage.Width + 10
        ' The old Graphics and the old Image are disposed only after the new bitmap is assigned to
        ' the PictureBox, so it never refers to a disposed image.
        If PageGraphics IsNot Nothing Then PageGraphics.Dispose()
        Dim oldImage As Image = Display.PictureBoxPage.Image
        Display.PictureBoxPage.Image = New Bitmap(Display.PictureBoxPage.Width, Display.PictureBoxPage.Height, Imaging.PixelFormat.Format24bppRgb)
        If oldImage IsNot Nothing Then oldImage.Dispose()
        PageGraphics = Graphics.FromImage(Display.PictureBoxPage.Image)
        ' CurrentPage is clamped into the range of Pages before drawing.
        If CurrentPage > Pages.Count - 1 Then CurrentPage = Pages.Count - 1
        If CurrentPage < 0 Then CurrentPage = 0
        PageDraw(Pages.Item(CurrentPage), PageGraphics, 0, 0, Convert.ToSingle(Zoom), ShowAnswerKey, False)
        Display.PictureBoxPage.Visible = True
        Display.PictureBoxPage.Refresh()
    End Sub
    ''' <summary>
    ''' Draws onto the PageGraphics that DrawPage created, so DrawPage must have run first; here
    ''' only the upper bound of CurrentPage is clamped.
    ''' </summary>
    Public Overrides Sub RedrawPage()
        If CurrentPage > Pages.Count - 1 Then CurrentPage = Pages.Count - 1
        PageDraw(Pages.Item(CurrentPage), PageGraphics, 0, 0, Convert.ToSingle(Zoom), ShowAnswerKey, False)
        Display.PictureBoxPage.Refresh()
    End Sub
#End Region
#Region " 7. Close document"
    Public Overrides Sub CloseActivity()
        ' Settings are saved on close only while the save-options checkbox is checked.
        If Display.CheckBoxSaveOptions.Checked Then SaveActivitySettings()
    End Sub
#End Region
#Region "IDisposable Support"
    Private disposedValue As Boolean
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed cleanup, including the call to the base Dispose, runs only when disposing is
        ' True; disposedValue is set in either case, so a later call does nothing.
        If Not disposedValue Then
            If disposing Then
                ' Detaching the handlers wired in the constructor stops the display from calling
                ' into this object once it is disposed.
                RemoveHandler Display.LoadActivityWordlist, AddressOf LoadActivityWordlist
                RemoveHandler Display.MyPropertyGrid.OnRefresh, AddressOf OnDocumentRefresh
                RemoveHandler Display.MyPropertyGrid.OnGenerate, AddressOf OnExerciseSetGenerate
                RemoveHandler Display.MyPropertyGrid.OnEditTitleGroup, AddressOf OnEditTitleGroup
                If _activeWordlist IsNot Nothing Then _activeWordlist.Dispose()
                If _activityWordlist IsNot Nothing Then _activityWordlist.Dispose()
                If _cluesList IsNot Nothing Then _cluesList.Dispose()
                If _legacyWordlist IsNot Nothing Then _legacyWordlist.Dispose()
                If _placedWordlist IsNot Nothing Then _placedWordlist.Dispose()
                If _unplacedWordlist IsNot Nothing Then _unplacedWordlist.Dispose()
                If _wordBankList IsNot Nothing Then _wordBankList.Dispose()
                If _workingWordlist IsNot Nothing Then _workingWordlist.Dispose()
                If _display IsNot Nothing Then _display.Dispose()
                MyBase.Dispose(disposing)
            End If
        End If
        disposedValue = True
    End Sub
#End Region
End Class
