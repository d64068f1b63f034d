''' <summary>
''' Lets the user choose which filter levels and which classifications are selected, each shown in
''' its own checked list box. The constructor seeds the form's two collections from deep clones of
''' the caller's collections, then lists each source entry's Value, checked according to its
''' Selected flag. Only the OK handler writes the user's choices back: it empties both collections
''' and rebuilds them from the list boxes. Until OK is clicked, the two properties hold the seeded
''' copies. The four toolbar handlers only change check marks on screen.
''' </summary>
Public Class FormSelectionFilterEditor

    ''' <summary>
    ''' The collection is created with the form and exposed read-only, so the reference never
    ''' changes. OK refills it in place rather than replacing it.
    ''' </summary>
    Private _filterLevels As New FilterLevelCollection
    Public ReadOnly Property FilterLevels() As FilterLevelCollection
        Get
            Return _filterLevels
        End Get
    End Property
    Private _filterClassifications As New FilterClassificationCollection
    Public ReadOnly Property FilterClassifications() As FilterClassificationCollection
        Get
            Return _filterClassifications
        End Get
    End Property

    Public Sub New(ByVal sourceFilterLevels As FilterLevelCollection, ByVal sourceFilterClassifications As FilterClassificationCollection)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FilterLevels.GetCopy(Utilities.DeepClone(sourceFilterLevels))
        FilterClassifications.GetCopy(Utilities.DeepClone(sourceFilterClassifications))

        ' Items are added in source order, so list index x matches the x-th source entry.
        For Each level As FilterLevel In sourceFilterLevels
            Me.CheckedListBoxLevel.Items.Add(level.Value, level.Selected)
        Next
        For Each classification As FilterClassification In sourceFilterClassifications
            Me.CheckedListBoxClassification.Items.Add(classification.Value, classification.Selected)
        Next
    End Sub

    Private Sub ButtonOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        'save levels and classifications
        Dim classification As FilterClassification = Nothing
        Dim level As FilterLevel = Nothing

        ' Clearing first makes OK replace the entries rather than append to them. The result holds
        ' exactly one entry per list item, in list order. For example, three levels with only the
        ' second checked become three new entries with Selected False, True, False.
        FilterLevels.Clear()
        FilterClassifications.Clear()

        For x As Integer = 0 To Me.CheckedListBoxLevel.Items.Count - 1
            level = New FilterLevel
            ' Each new entry gets only Value, from the item's text, and Selected. No other field
            ' of the seeded entry is carried over.
            level.Value = Me.CheckedListBoxLevel.Items(x).ToString
            level.Selected = Me.CheckedListBoxLevel.GetItemChecked(x)
            FilterLevels.Add(level)
        Next

        For x As Integer = 0 To Me.CheckedListBoxClassification.Items.Count - 1
            classification = New FilterClassification
            classification.Value = Me.CheckedListBoxClassification.Items(x).ToString
            classification.Selected = Me.CheckedListBoxClassification.GetItemChecked(x)
            FilterClassifications.Add(classification)
        Next
    End Sub

    ''' <summary>
    ''' Nothing is saved here; the new check states reach FilterLevels only when OK runs.
    ''' </summary>
    Private Sub ToolStripButtonLevelsSelectAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLevelsSelectAll.Click
        For x As Integer = 0 To Me.CheckedListBoxLevel.Items.Count - 1
            Me.CheckedListBoxLevel.SetItemChecked(x, True)
        Next
    End Sub

    Private Sub ToolStripButtonLevelsDeselectAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLevelsDeselectAll.Click
        For x As Integer = 0 To Me.CheckedListBoxLevel.Items.Count - 1
            Me.CheckedListBoxLevel.SetItemChecked(x, False)
        Next
    End Sub

    Private Sub ToolStripButtonClassificationsSelectAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonClassificationsSelectAll.Click
        For x As Integer = 0 To Me.CheckedListBoxClassification.Items.Count - 1
            Me.CheckedListBoxClassification.SetItemChecked(x, True)
        Next
    End Sub

    ''' <summary>
    ''' Like the other toolbar handlers, this changes only the check marks until OK is clicked.
    ''' </summary>
    Private Sub ToolStripButtonClassificationsDeselectAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonClassificationsDeselectAll.Click
        For x As Integer = 0 To Me.CheckedListBoxClassification.Items.Count - 1
            Me.CheckedListBoxClassification.SetItemChecked(x, False)
        Next
    End Sub

End Class
