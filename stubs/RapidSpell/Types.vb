' Stand-in for the Keyoti.RapidSpell library, written for this project: the enums, interfaces and
' event argument types the program's editors and spelling dialog use.

Namespace Keyoti.RapidSpell

    Public Enum LanguageType
        English = 0
        French
        German
        Spanish
        Italian
        Dutch
        Portuguese
    End Enum

    ''' <summary>The designers spell the wavy style two ways; DotOnBaseline draws dots.</summary>
    Public Enum UnderlineStyle
        Wavy = 0
        WavyLine = 0
        DotOnBaseline = 1
    End Enum

    ''' <summary>All methods suggest by edit distance here.</summary>
    Public Enum SuggestionsMethodType
        HashingSuggestions = 0
        Hash = 0
        PhoneticSuggestions = 1
    End Enum

    Public Enum OperationScope
        All = 0
    End Enum

    Public Class NoCurrentBadWordException
        Inherits Exception
        Public Sub New()
            MyBase.New("There is no current bad word.")
        End Sub
    End Class

End Namespace

Namespace Keyoti.RapidSpell.Options
    Public Class UserOptions
        Public Enum StorageType
            UserAppDataPath = 0
            IsolatedStorage = 1
            Registry = 2
        End Enum
    End Class
End Namespace

Namespace Keyoti.RapidSpell.Event
    Public Class CreateDialogViewEventArgs
        Inherits EventArgs
        Public Property NewView As Keyoti.RapidSpell.DialogViews.IDialogView
    End Class

    Public Class SpellCheckEventArgs
        Inherits EventArgs
    End Class
End Namespace

Namespace Keyoti.RapidSpell.DialogViews

    ''' <summary>The window of the spelling dialog; the program supplies its own (CustomGUIView).</summary>
    Public Interface IDialogView
        Property QueryTextBoxMultiline As Boolean
        Sub UIThreadInvoke(ByVal d As [Delegate])
        Sub UIThreadInvoke(ByVal d As [Delegate], ByVal parameters() As Object)
        Property Location As Point
        Sub Close()
        Sub Dispose()
        ReadOnly Property IsDisposed As Boolean
        Sub Show()
        Property Visible As Boolean
        Function ShowDialog(ByVal owner As Object) As DialogResult
        Function ShowDialog() As DialogResult
        Function ShowMessageBox(ByVal message As String, ByVal title As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Property UndoButtonEnabled As Boolean
        Sub SetQuery(ByVal beforeSentence As String, ByVal word As String, ByVal afterSentence As String)
        Function GetQueryCorrection() As String
        Property HighlightFontColor As Color
        Property HighlightFontStyle As FontStyle
        Property NotInDictionaryLabelText As String
        Sub SuggestionsListDeselect()
        Property SuggestionsListEnabled As Boolean
        Property SuggestionsLabelEnabled As Boolean
        Property IgnoreButtonText As String
        Property IgnoreAllButtonText As String
        Property AddButtonText As String
        Property ChangeButtonText As String
        Property ChangeAllButtonText As String
        Property CancelButtonText As String
        Property SuggestionFinderCheckBoxText As String
        Property IgnoreAllButtonEnabled As Boolean
        Property ChangeAllButtonEnabled As Boolean
        Property AddButtonEnabled As Boolean
        Property IgnoreButtonEnabled As Boolean
        Property ChangeButtonEnabled As Boolean
        Property SuggestionFinderCheckBoxEnabled As Boolean
        Property AddButtonVisible As Boolean
        Sub IgnoreButtonSelect()
        Sub SuggestionsListClear()
        ReadOnly Property SuggestionsListSelectedItem As String
        Property SuggestionsListItems As Object
        Property SuggestionsLabelText As String
        Property SuggestionFinderCheckBoxChecked As Boolean
        Property Title As String
        Property ShowOptionsButton As Boolean
        Property ShowUndoButton As Boolean
        Property OptionsButtonText As String
        Property UndoButtonText As String
        Sub RegisterEvents(ByVal handler As IDialogViewEventHandler)
        Sub UnregisterEvents(ByVal handler As IDialogViewEventHandler)
    End Interface

    ''' <summary>What the view calls back when the user acts (hooked to the view's control events).</summary>
    Public Interface IDialogViewEventHandler
        Sub DialogView_QueryTextBoxEnter(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_UserNeedsSuggestionsChanged(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_Load(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_IgnoreButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_IgnoreAllButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_AddButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_ChangeButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_ChangeAllButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_CancelButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_QueryTextBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_SuggestionsListDoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Sub DialogView_OptionsButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Sub DialogView_UndoButtonClick(ByVal sender As Object, ByVal e As EventArgs)
    End Interface

End Namespace
