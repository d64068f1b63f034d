' A Windows Forms spell-check dialog that implements IDialogView, so a controller can drive it
' only through the properties and methods of that interface. Most members simply forward to a
' button, label, check box, list box or rich text pane. SetQuery shows a sentence with the queried
' word highlighted and records how many characters come before and after it. The selection and key
' handlers use those two counts to keep the caret and edits inside the word, and
' GetQueryCorrection reads the edited word back with them. RegisterEvents and UnregisterEvents
' pass the control events on to a handler object.
Imports Keyoti.RapidSpell.DialogViews

Public Class CustomGUIView
    Implements IDialogView

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Properties"


#Region "Must be implemented for IDialogView"

    Public Property QueryTextBoxMultiline() As Boolean Implements IDialogView.QueryTextBoxMultiline
        Get
            Return queryWordPane.Multiline
        End Get
        Set(ByVal value As Boolean)
            queryWordPane.Multiline = value
        End Set
    End Property

    ''' <summary>
    ''' Control.Invoke runs the delegate on the thread that owns the form's handle and blocks until
    ''' it returns. It throws when no handle exists, so before the form is shown or after it is
    ''' destroyed the delegate is skipped without any error.
    ''' </summary>
    Public Sub UIThreadInvoke(ByVal d As [Delegate]) Implements IDialogView.UIThreadInvoke
        If Me.IsHandleCreated Then
            Invoke(d)
        End If
    End Sub

    ''' <summary>
    ''' Same as the overload above, except that the array's elements are passed to the delegate as
    ''' its arguments.
    ''' </summary>
    Public Sub UIThreadInvoke(ByVal d As [Delegate], ByVal parameters() As Object) Implements IDialogView.UIThreadInvoke
        If Me.IsHandleCreated Then
            Invoke(d, parameters)
        End If
    End Sub

    ''' <summary>
    ''' This member and the other Shadows members below hide the Form members of the same name so
    ''' they can implement the interface. Each one only forwards to MyBase, so calls made through a
    ''' plain Form reference behave the same way.
    ''' </summary>
    Public Shadows Property Location() As Point Implements IDialogView.Location
        Get
            Return MyBase.Location
        End Get
        Set(ByVal value As Point)
            MyBase.Location = value
        End Set
    End Property


    Public Shadows Sub Close() Implements IDialogView.Close
        MyBase.Close()
    End Sub


    Public Overloads Sub Dispose() Implements IDialogView.Dispose
        MyBase.Dispose()
    End Sub

    Public Shadows ReadOnly Property IsDisposed() As Boolean Implements IDialogView.IsDisposed
        Get
            Return MyBase.IsDisposed
        End Get
    End Property

    Public Shadows Sub Show() Implements IDialogView.Show
        MyBase.Show()
    End Sub

    Public Shadows Property Visible() As Boolean Implements IDialogView.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' TryCast yields Nothing for any owner that is not an IWin32Window, and the dialog is then
    ''' shown as if no owner had been given.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal owner As Object) As DialogResult Implements IDialogView.ShowDialog
        Return MyBase.ShowDialog(TryCast(owner, IWin32Window))
    End Function

    Public Overloads Function ShowDialog() As DialogResult Implements IDialogView.ShowDialog
        Return MyBase.ShowDialog()
    End Function

    Public Function ShowMessageBox(ByVal message As String, ByVal title As String, ByVal buttons As MessageBoxButtons, _
                                       ByVal icon As MessageBoxIcon) As DialogResult Implements IDialogView.ShowMessageBox
        ' Passing Me as the owner makes the message box modal to this dialog rather than to
        ' whatever window is active.
        Return MessageBox.Show(Me, message, title, buttons, icon)
    End Function

    Public Property UndoButtonEnabled() As Boolean Implements IDialogView.UndoButtonEnabled
        Get
            Return undoButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            undoButton.Enabled = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' This is the number of characters in front of the queried word in queryWordPane, which are
    ''' the locked leading text. The caret is never allowed before this index. It is zero until
    ''' SetQuery runs, so before that call the whole pane is editable.
    ''' </summary>
    Private editableStart As Integer

    ''' <summary>
    ''' This is the number of locked characters after the word, counted back from the end of the
    ''' text. Counting from the end keeps it valid while the user makes the word longer or shorter.
    ''' </summary>
    Private editableEndFromEnd As Integer

    ''' <summary>
    ''' For example, before = "The ", word = "qick" and after = " fox." give editableStart 4,
    ''' editableEndFromEnd 5 and a text of 13 characters. Characters 4 to 7 are coloured, and then
    ''' the caret is left at index 4. None of the three strings may be Nothing, because each one's
    ''' Length or text is used directly.
    ''' </summary>
    Public Sub SetQuery(ByVal beforeSentence As String, ByVal word As String, ByVal afterSentence As String) Implements IDialogView.SetQuery
        ' Both fields are set before the text changes. The Select calls below raise
        ' SelectionChanged, whose handler clamps the caret using these fields. If they still held
        ' the previous sentence's counts, the caret would be clamped against the wrong bounds.
        editableStart = beforeSentence.Length
        editableEndFromEnd = afterSentence.Length
        ' Replacing Text also raises TextChanged, so a handler added by RegisterEvents sees each
        ' new query as a text change.
        queryWordPane.Text = beforeSentence & word & afterSentence
        queryWordPane.Select(editableStart, word.Length)
        queryWordPane.SelectionColor = HighlightFontColor
        ' Font(Font, FontStyle) replaces the style rather than adding to it. For example, italic
        ' text highlighted with Bold becomes bold but not italic.
        queryWordPane.SelectionFont = New Font(queryWordPane.SelectionFont, HighlightFontStyle)
        ' Collapsing the selection to a caret at the word's start keeps the colour and font
        ' already applied. Typing then inserts text in front of the word instead of replacing it.
        queryWordPane.Select(editableStart, 0)
        queryWordPane.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' The correction is whatever lies between the two locked regions. Continuing the SetQuery
    ''' example, typing "quick" makes the text 14 characters long, so 14 - 5 - 4 = 5 characters from
    ''' index 4 give "quick". If the user deleted the whole word, the length is 0 and the result is
    ''' an empty string.
    ''' </summary>
    Public Function GetQueryCorrection() As String Implements IDialogView.GetQueryCorrection
        Return queryWordPane.Text.Substring(editableStart, _
                                                                     queryWordPane.TextLength - editableEndFromEnd - editableStart)
    End Function

#Region "Highlighting Errors"

    ''' <summary>
    ''' The highlight colour and style are read only when the word is highlighted (SetQuery).
    ''' Changing them does not restyle text that is already shown.
    ''' </summary>
    Private _HighlightFontColor As System.Drawing.Color = Color.Red

    ''' <summary>
    ''' The stored colour is read only in SetQuery.
    ''' </summary>
    Public Property HighlightFontColor() As System.Drawing.Color Implements Keyoti.RapidSpell.DialogViews.IDialogView.HighlightFontColor
        Get
            Return Me._HighlightFontColor
        End Get
        Set(ByVal value As Color)
            Me._HighlightFontColor = value
        End Set
    End Property

    Private _HighlightFontStyle As System.Drawing.FontStyle = FontStyle.Bold

    ''' <summary>
    ''' The stored style is read only in SetQuery and replaces the highlighted text's existing
    ''' style.
    ''' </summary>
    Public Property HighlightFontStyle() As System.Drawing.FontStyle Implements Keyoti.RapidSpell.DialogViews.IDialogView.HighlightFontStyle
        Get
            Return Me._HighlightFontStyle
        End Get
        Set(ByVal value As System.Drawing.FontStyle)
            _HighlightFontStyle = value
        End Set
    End Property

    ''' <summary>
    ''' do a check to make sure selection is not in uneditable area, so user cannot select uneditable area
    ''' </summary>
    Private Sub queryWordPane_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles queryWordPane.SelectionChanged
        ' With the SetQuery example, a click at index 1 moves the caret to 4.
        If queryWordPane.SelectionStart < editableStart Then
            queryWordPane.SelectionStart = editableStart
        End If
        ' This check catches a caret placed inside the trailing text. A click at index 11 leaves
        ' 13 - 11 = 2 characters after it, which is fewer than 5, so the caret moves to 13 - 5 =
        ' 8, just after the word.
        If queryWordPane.TextLength - queryWordPane.SelectionStart < editableEndFromEnd Then
            queryWordPane.SelectionStart = queryWordPane.TextLength - editableEndFromEnd
        End If
        ' This check catches a selection that reaches into the trailing text. The length is
        ' trimmed so the selection ends at TextLength - editableEndFromEnd. Setting SelectionStart
        ' or SelectionLength can raise this event again, but that pass finds the bounds already
        ' met and changes nothing.
        If queryWordPane.TextLength - (queryWordPane.SelectionStart + queryWordPane.SelectionLength) < editableEndFromEnd Then
            queryWordPane.SelectionLength = queryWordPane.TextLength - editableEndFromEnd - queryWordPane.SelectionStart
        End If
        ' The highlight is set in SetQuery only: restyling here re-enters this handler while Mono's
        ' RichTextBox lays out the text, and its font table then fails ("Item has already been added").
    End Sub

    ''' <summary>
    ''' do a check to make sure new char is not added before or after uneditable area, 
    ''' so user cannot delete uneditable area, or make a change right next to un-editable area
    ''' </summary>
    Private Sub queryWordPane_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles queryWordPane.KeyDown
        ' A caret at editableStart means Backspace would remove the last locked character before
        ' the word, so the key press is swallowed.
        If e.KeyCode = Keys.Back AndAlso _
                    queryWordPane.SelectionStart = editableStart Then
            e.SuppressKeyPress = True
        End If

        ' When the characters left after the caret equal editableEndFromEnd, the caret is at the
        ' word's end. Delete would then remove the first locked character after the word.
        If e.KeyCode = Keys.Delete AndAlso _
            queryWordPane.TextLength - queryWordPane.SelectionStart = editableEndFromEnd Then
            e.SuppressKeyPress = True
        End If

        ' Enter would put a line break into the sentence, and GetQueryCorrection would then return
        ' it as part of the word.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
        End If
    End Sub

#End Region

    Public Property NotInDictionaryLabelText() As String Implements IDialogView.NotInDictionaryLabelText
        Get
            Return notInDictionaryLabel.Text
        End Get
        Set(ByVal value As String)
            notInDictionaryLabel.Text = value
        End Set
    End Property

    ''' <summary>
    ''' SelectedIndex -1 leaves no item selected, so SuggestionsListSelectedItem returns Nothing
    ''' until the user picks again.
    ''' </summary>
    Public Sub SuggestionsListDeselect() Implements IDialogView.SuggestionsListDeselect
        suggestionsList.SelectedIndex = -1
    End Sub

    Public Property SuggestionsListEnabled() As Boolean Implements IDialogView.SuggestionsListEnabled
        Get
            Return suggestionsList.Enabled
        End Get
        Set(ByVal value As Boolean)
            suggestionsList.Enabled = value
        End Set
    End Property

    Public Property SuggestionsLabelEnabled() As Boolean Implements IDialogView.SuggestionsLabelEnabled
        Get
            Return suggestionsLabel.Enabled
        End Get
        Set(ByVal value As Boolean)
            suggestionsLabel.Enabled = value
        End Set
    End Property

    Public Property IgnoreButtonText() As String Implements IDialogView.IgnoreButtonText
        Get
            Return ignoreButton.Text
        End Get
        Set(ByVal value As String)
            ignoreButton.Text = value
        End Set
    End Property

    Public Property IgnoreAllButtonText() As String Implements IDialogView.IgnoreAllButtonText
        Get
            Return ignoreAllButton.Text
        End Get
        Set(ByVal value As String)
            ignoreAllButton.Text = value
        End Set
    End Property

    Public Property AddButtonText() As String Implements IDialogView.AddButtonText
        Get
            Return addButton.Text
        End Get
        Set(ByVal value As String)
            addButton.Text = value
        End Set
    End Property

    Public Property ChangeButtonText() As String Implements IDialogView.ChangeButtonText
        Get
            Return changeButton.Text
        End Get
        Set(ByVal value As String)
            changeButton.Text = value
        End Set
    End Property

    Public Property ChangeAllButtonText() As String Implements IDialogView.ChangeAllButtonText
        Get
            Return changeAllButton.Text
        End Get
        Set(ByVal value As String)
            changeAllButton.Text = value
        End Set
    End Property

    Public Property CancelButtonText() As String Implements IDialogView.CancelButtonText
        Get
            Return cancelCheckButton.Text
        End Get
        Set(ByVal value As String)
            cancelCheckButton.Text = value
        End Set
    End Property

    Public Property SuggestionFinderCheckBoxText() As String Implements IDialogView.SuggestionFinderCheckBoxText
        Get
            Return suggestionFinderCheckBox.Text
        End Get
        Set(ByVal value As String)
            suggestionFinderCheckBox.Text = value
        End Set
    End Property

    Public Property IgnoreAllButtonEnabled() As Boolean Implements IDialogView.IgnoreAllButtonEnabled
        Get
            Return ignoreAllButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            ignoreAllButton.Enabled = value
        End Set
    End Property

    Public Property ChangeAllButtonEnabled() As Boolean Implements IDialogView.ChangeAllButtonEnabled
        Get
            Return changeAllButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            changeAllButton.Enabled = value
        End Set
    End Property

    Public Property AddButtonEnabled() As Boolean Implements IDialogView.AddButtonEnabled
        Get
            Return addButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            addButton.Enabled = value
        End Set
    End Property

    Public Property IgnoreButtonEnabled() As Boolean Implements IDialogView.IgnoreButtonEnabled
        Get
            Return ignoreButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            ignoreButton.Enabled = value
        End Set
    End Property

    Public Property ChangeButtonEnabled() As Boolean Implements IDialogView.ChangeButtonEnabled
        Get
            Return changeButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            changeButton.Enabled = value
        End Set
    End Property

    Public Property SuggestionFinderCheckBoxEnabled() As Boolean Implements IDialogView.SuggestionFinderCheckBoxEnabled
        Get
            Return suggestionFinderCheckBox.Enabled
        End Get
        Set(ByVal value As Boolean)
            suggestionFinderCheckBox.Enabled = value
        End Set
    End Property

    Public Property AddButtonVisible() As Boolean Implements IDialogView.AddButtonVisible
        Get
            Return addButton.Visible
        End Get
        Set(ByVal value As Boolean)
            addButton.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Select moves keyboard focus to the Ignore button.
    ''' </summary>
    Public Sub IgnoreButtonSelect() Implements IDialogView.IgnoreButtonSelect
        ignoreButton.Select()
    End Sub

    Public Sub SuggestionsListClear() Implements IDialogView.SuggestionsListClear
        ' A ListBox throws if Items is changed while a DataSource is bound, so the binding is
        ' dropped before the items are cleared.
        suggestionsList.DataSource = Nothing
        suggestionsList.Items.Clear()
    End Sub

    ''' <summary>
    ''' The result is Nothing when no item is selected or when the selected item is not a String.
    ''' </summary>
    Public Shadows ReadOnly Property SuggestionsListSelectedItem() As String Implements IDialogView.SuggestionsListSelectedItem
        Get
            Return TryCast(suggestionsList.SelectedItem, String)
        End Get
    End Property

    ''' <summary>
    ''' The suggestions are bound as a DataSource, so any list object the controller supplies is
    ''' shown as it is. After SuggestionsListClear, reading this property returns Nothing.
    ''' </summary>
    Public Shadows Property SuggestionsListItems() As Object Implements IDialogView.SuggestionsListItems
        Get
            Return suggestionsList.DataSource
        End Get
        Set(ByVal value As Object)
            suggestionsList.DataSource = value
        End Set
    End Property

    Public Shadows Property SuggestionsLabelText() As String Implements IDialogView.SuggestionsLabelText
        Get
            Return suggestionsLabel.Text
        End Get
        Set(ByVal value As String)
            suggestionsLabel.Text = value
        End Set
    End Property

    Public Property SuggestionFinderCheckBoxChecked() As Boolean Implements IDialogView.SuggestionFinderCheckBoxChecked
        Get
            Return suggestionFinderCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            suggestionFinderCheckBox.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' The title is the form's Text, which is the caption in its title bar.
    ''' </summary>
    Public Shadows Property Title() As String Implements IDialogView.Title
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Public Shadows Property ShowOptionsButton() As Boolean Implements IDialogView.ShowOptionsButton
        Get
            Return optionsButton.Visible
        End Get
        Set(ByVal value As Boolean)
            optionsButton.Visible = value
        End Set
    End Property

    Public Shadows Property ShowUndoButton() As System.Boolean Implements IDialogView.ShowUndoButton
        Get
            Return undoButton.Visible
        End Get
        Set(ByVal value As System.Boolean)
            undoButton.Visible = value
        End Set
    End Property

    Public Property OptionsButtonText() As String Implements IDialogView.OptionsButtonText
        Get
            Return optionsButton.Text
        End Get
        Set(ByVal value As String)
            optionsButton.Text = value
        End Set
    End Property

    Public Property UndoButtonText() As System.String Implements IDialogView.UndoButtonText
        Get
            Return undoButton.Text
        End Get
        Set(ByVal value As System.String)
            undoButton.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Each event is bound to the handler method of the same purpose. Calling this twice with one
    ''' handler subscribes every event twice, so each handler method then runs twice per event.
    ''' Me.Closing is the CancelEventArgs-based closing event, so the handler can cancel the close.
    ''' </summary>
    Public Sub RegisterEvents(ByVal handler As Keyoti.RapidSpell.DialogViews.IDialogViewEventHandler) Implements IDialogView.RegisterEvents
        AddHandler queryWordPane.Enter, AddressOf handler.DialogView_QueryTextBoxEnter
        AddHandler suggestionFinderCheckBox.CheckedChanged, AddressOf handler.DialogView_UserNeedsSuggestionsChanged
        AddHandler Me.Load, AddressOf handler.DialogView_Load
        AddHandler ignoreButton.Click, AddressOf handler.DialogView_IgnoreButtonClick
        AddHandler ignoreAllButton.Click, AddressOf handler.DialogView_IgnoreAllButtonClick
        AddHandler addButton.Click, AddressOf handler.DialogView_AddButtonClick
        AddHandler changeButton.Click, AddressOf handler.DialogView_ChangeButtonClick
        AddHandler changeAllButton.Click, AddressOf handler.DialogView_ChangeAllButtonClick
        AddHandler cancelCheckButton.Click, AddressOf handler.DialogView_CancelButtonClick
        AddHandler queryWordPane.TextChanged, AddressOf handler.DialogView_QueryTextBoxTextChanged
        AddHandler suggestionsList.DoubleClick, AddressOf handler.DialogView_SuggestionsListDoubleClick
        AddHandler Me.Closing, AddressOf handler.DialogView_Closing
        AddHandler optionsButton.Click, AddressOf handler.DialogView_OptionsButtonClick
        AddHandler undoButton.Click, AddressOf handler.DialogView_UndoButtonClick
    End Sub

    ''' <summary>
    ''' RemoveHandler matches delegates by target object and method. The handler instance must
    ''' therefore be the same one passed to RegisterEvents, and each call removes one subscription
    ''' per event.
    ''' </summary>
    Public Sub UnregisterEvents(ByVal handler As Keyoti.RapidSpell.DialogViews.IDialogViewEventHandler) Implements IDialogView.UnregisterEvents
        RemoveHandler queryWordPane.Enter, AddressOf handler.DialogView_QueryTextBoxEnter
        RemoveHandler suggestionFinderCheckBox.CheckedChanged, AddressOf handler.DialogView_UserNeedsSuggestionsChanged
        RemoveHandler Me.Load, AddressOf handler.DialogView_Load
        RemoveHandler ignoreButton.Click, AddressOf handler.DialogView_IgnoreButtonClick
        RemoveHandler ignoreAllButton.Click, AddressOf handler.DialogView_IgnoreAllButtonClick
        RemoveHandler addButton.Click, AddressOf handler.DialogView_AddButtonClick
        RemoveHandler changeButton.Click, AddressOf handler.DialogView_ChangeButtonClick
        RemoveHandler changeAllButton.Click, AddressOf handler.DialogView_ChangeAllButtonClick
        RemoveHandler cancelCheckButton.Click, AddressOf handler.DialogView_CancelButtonClick
        RemoveHandler queryWordPane.TextChanged, AddressOf handler.DialogView_QueryTextBoxTextChanged
        RemoveHandler suggestionsList.DoubleClick, AddressOf handler.DialogView_SuggestionsListDoubleClick
        RemoveHandler Me.Closing, AddressOf handler.DialogView_Closing
        RemoveHandler optionsButton.Click, AddressOf handler.DialogView_OptionsButtonClick
        RemoveHandler undoButton.Click, AddressOf handler.DialogView_UndoButtonClick
    End Sub

#End Region

End Class
