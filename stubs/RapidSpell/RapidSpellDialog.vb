' Stand-in for the Keyoti.RapidSpell library, written for this project: the spelling dialog. It walks the
' misspelt words of a TextBoxBase through a view the program supplies (IDialogView, from the
' CreateDialogView event) and acts on Ignore, Ignore All, Add, Change, Change All, Undo and Cancel.
Imports System.ComponentModel
Imports Keyoti.RapidSpell.DialogViews

Namespace Keyoti.RapidSpell

    ''' <summary>The texts the dialog shows; those a view has a place for are used.</summary>
    Public Class RapidSpellDialogTexts
        Public Property AddButtonText As String
        Public Property CancelButtonText As String
        Public Property ChangeAllButtonText As String
        Public Property ChangeButtonText As String
        Public Property CheckCompletePopUpText As String
        Public Property CheckCompletePopUpTitle As String
        Public Property CheckingSpellingText As String
        Public Property DialogTitleText As String
        Public Property FindingSuggestionsLabelText As String
        Public Property FindSuggestionsLabelText As String
        Public Property FinishedCheckingSelectionPopUpText As String
        Public Property FinishedCheckingSelectionPopUpTitle As String
        Public Property IgnoreAllButtonText As String
        Public Property IgnoreButtonText As String
        Public Property InDictionaryLabelText As String
        Public Property NoSuggestionsText As String
        Public Property NotInDictionaryLabelText As String
        Public Property OptionsButtonText As String
        Public Property OptionsFormAdvancedSettingsText As String
        Public Property OptionsFormAlwaysSuggestCorrectionsText As String
        Public Property OptionsFormBasicSettingsText As String
        Public Property OptionsFormCancelText As String
        Public Property OptionsFormCheckAsYouTypeText As String
        Public Property OptionsFormIgnoreImproperCaseText As String
        Public Property OptionsFormIgnoreInternetAddressesText As String
        Public Property OptionsFormIgnoreWordsInUppercaseText As String
        Public Property OptionsFormIgnoreWordsWithNumbersText As String
        Public Property OptionsFormOKText As String
        Public Property OptionsFormRecheckTextText As String
        Public Property OptionsFormSuggestFromMainDictionaryOnlyText As String
        Public Property OptionsFormTitleText As String
        Public Property OptionsFormUserDictionaryEditText As String
        Public Property RemoveDuplicateWordText As String
        Public Property ResumeButtonText As String
        Public Property SuggestionsLabelText As String
        Public Property UndoButtonText As String
        Public Property UserDictionaryFormAddText As String
        Public Property UserDictionaryFormCancelText As String
        Public Property UserDictionaryFormContentsText As String
        Public Property UserDictionaryFormDeleteText As String
        Public Property UserDictionaryFormDictionaryLabelText As String
        Public Property UserDictionaryFormOKText As String
        Public Property UserDictionaryFormTitleText As String
        Public Property UserDictionaryFormWordLabelText As String
    End Class

    ''' <summary>Makes the dialog share the dictionaries and ignored words of the as-you-type checker.</summary>
    Public Class RapidSpellAYTDialogCoupler
        Inherits Component
        Private m_Ayt As RapidSpellAsYouType
        Private m_Dialog As RapidSpellDialog

        Public Property RapidSpellAsYouType As RapidSpellAsYouType
            Get
                Return m_Ayt
            End Get
            Set(ByVal value As RapidSpellAsYouType)
                m_Ayt = value
                If m_Dialog IsNot Nothing Then m_Dialog.Coupled = value
            End Set
        End Property

        Public Property RapidSpellDialog As RapidSpellDialog
            Get
                Return m_Dialog
            End Get
            Set(ByVal value As RapidSpellDialog)
                m_Dialog = value
                If value IsNot Nothing Then value.Coupled = m_Ayt
            End Set
        End Property
    End Class

    Public Class RapidSpellDialog
        Inherits Component
        Implements IDialogViewEventHandler

        Public Event CreateDialogView(ByVal sender As Object, ByVal e As Global.Keyoti.RapidSpell.Event.CreateDialogViewEventArgs)
        Public Event SpellCheckFinished(ByVal sender As Object, ByVal e As Global.Keyoti.RapidSpell.Event.SpellCheckEventArgs)

        Friend Coupled As RapidSpellAsYouType
        Private m_Checker As RapidSpellChecker
        Private m_View As IDialogView
        Private m_Box As TextBoxBase
        Private m_Bad As WordOccurrence
        Private m_Position As Integer
        Private m_HasSuggestions As Boolean
        Private ReadOnly m_ChangeAll As New Dictionary(Of String, String)
        Private ReadOnly m_Undo As New Stack(Of Tuple(Of Integer, String, String))

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property Texts As New RapidSpellDialogTexts

#Region "Settings kept as the designer sets them (no effect here)"
        Public Property AllOperationScope As OperationScope
        Public Property AllowAnyCase As Boolean
        Public Property AllowMixedCase As Boolean
        Public Property AlwaysShowDialog As Boolean
        Public Property BackColor As Color
        Public Property CheckCompoundWords As Boolean
        Public Property CheckDisabledTextBoxes As Boolean
        Public Property CheckFromStartOfTextOnMultiples As Boolean
        Public Property CheckReadOnlyTextBoxes As Boolean
        Public Property ConsiderationRange As Integer
        Public Property ControlBox As Boolean
        Public Property FindCapitalizedSuggestions As Boolean
        Public Property ForeColor As Color
        Public Property FormBorderStyle As FormBorderStyle
        Public Property GUILanguage As LanguageType
        Public Property Icon As Icon
        Public Property IgnoreCapitalizedWords As Boolean
        Public Property IgnoreXML As Boolean
        Public Property IncludeUserDictionaryInSuggestions As Boolean
        Public Property LookIntoHyphenatedText As Boolean
        Public Property MdiParent As Form
        Public Property MinimizeBox As Boolean
        Public Property OptionsEnabled As Boolean
        Public Property OptionsFileName As String
        Public Property OptionsStorageLocation As Options.UserOptions.StorageType
        Public Property SeparateHyphenWords As Boolean
        Public Property ShowInTaskbar As Boolean
        Public Property ShowOptionForCheckAsYouType As Boolean
        Public Property ShowOptionsButton As Boolean
        Public Property SizeGripStyle As SizeGripStyle
        Public Property SuggestionsMethod As SuggestionsMethodType
        Public Property TopLevel As Boolean
        Public Property TopMost As Boolean
        Public Property V2Parser As Boolean
        Public Property WarnDuplicates As Boolean
#End Region

        Public Property DictFilePath As String
        Public Property LanguageParser As LanguageType
        Public Property UserDictionaryFile As String
        Public Property IgnoreURLsAndEmailAddresses As Boolean = True
        Public Property IgnoreWordsWithDigits As Boolean = True
        Public Property SuggestSplitWords As Boolean = True
        Public Property Location As Point
        Public Property StartPosition As FormStartPosition
        Public Property Modal As Boolean
        Public Property ModalAutoDispose As Boolean = True
        Public Property ModalOwner As Object
        Public Property QueryTextBoxMultiline As Boolean
        Public Property ShowContextSentence As Boolean = True
        Public Property ShowFinishedBoxAtEnd As Boolean = True
        Public Property ShowUndoButton As Boolean = True
        Public Property TextBoxBaseToCheck As TextBoxBase
        Public Property ThirdPartyTextComponentToCheck As Object

        ''' <summary>Checks the text box from its start; shows the view while misspelt words remain.</summary>
        Public Sub Check()
            ' Only a third-party component that is itself a TextBoxBase gets checked in this stub.
            ' For any other object m_Box stays Nothing, and Check returns without checking or
            ' raising SpellCheckFinished. The RapidSpell library, by contrast, checks third-party
            ' text components through its own interface.
            m_Box = If(TextBoxBaseToCheck, TryCast(ThirdPartyTextComponentToCheck, TextBoxBase))
            If m_Box Is Nothing OrElse m_View IsNot Nothing Then Return
            If Coupled IsNot Nothing Then
                m_Checker = Coupled.Checker
                If UserDictionaryFile IsNot Nothing AndAlso UserDictionaryFile <> Coupled.UserDictionaryFile Then Coupled.UserDictionaryFile = UserDictionaryFile
            Else
                m_Checker = New RapidSpellChecker
                m_Checker.SetUserDictionary(UserDictionaryFile)
            End If
            m_Checker.DictFilePath = DictFilePath
            m_Checker.LanguageParser = LanguageParser
            m_Checker.IgnoreURLsAndEmailAddresses = IgnoreURLsAndEmailAddresses
            m_Checker.IgnoreWordsWithDigits = IgnoreWordsWithDigits
            m_Checker.SuggestSplitWords = SuggestSplitWords
            m_ChangeAll.Clear()
            m_Undo.Clear()
            m_Position = 0
            If Not FindNext() Then
                If ShowFinishedBoxAtEnd Then MessageBox.Show(Texts.CheckCompletePopUpText, Texts.CheckCompletePopUpTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                RaiseEvent SpellCheckFinished(Me, New Global.Keyoti.RapidSpell.Event.SpellCheckEventArgs)
                Return
            End If
            Dim args As New Global.Keyoti.RapidSpell.Event.CreateDialogViewEventArgs
            RaiseEvent CreateDialogView(Me, args)
            m_View = args.NewView
            If m_View Is Nothing Then Return
            With m_View
                .Title = Texts.DialogTitleText
                .IgnoreButtonText = Texts.IgnoreButtonText
                .IgnoreAllButtonText = Texts.IgnoreAllButtonText
                .AddButtonText = Texts.AddButtonText
                .ChangeButtonText = Texts.ChangeButtonText
                .ChangeAllButtonText = Texts.ChangeAllButtonText
                .CancelButtonText = Texts.CancelButtonText
                .UndoButtonText = Texts.UndoButtonText
                .OptionsButtonText = Texts.OptionsButtonText
                .NotInDictionaryLabelText = Texts.NotInDictionaryLabelText
                .SuggestionsLabelText = Texts.SuggestionsLabelText
                .SuggestionFinderCheckBoxText = Texts.FindSuggestionsLabelText
                .SuggestionFinderCheckBoxChecked = True
                .ShowUndoButton = ShowUndoButton
                .ShowOptionsButton = False ' there is no options window in this stand-in
                .AddButtonVisible = True
                .QueryTextBoxMultiline = QueryTextBoxMultiline
                If StartPosition = FormStartPosition.Manual Then .Location = Location
            End With
            m_View.RegisterEvents(Me)
            ShowCurrent()
            If Modal Then
                m_View.ShowDialog(ModalOwner)
                If ModalAutoDispose AndAlso m_View IsNot Nothing Then Finish(False)
            Else
                m_View.Show()
            End If
        End Sub

        ''' <summary>Moves to the next misspelt word from m_Position, replacing Change All words on the way.</summary>
        Private Function FindNext() As Boolean
            Do
                m_Checker.Check(m_Box.Text)
                m_Checker.SetPosition(m_Position)
                m_Bad = m_Checker.NextBadWord
                If m_Bad Is Nothing Then Return False
                If Not m_ChangeAll.ContainsKey(m_Bad.GetWord) Then Return True
                Replace(m_ChangeAll(m_Bad.GetWord))
            Loop
        End Function

        Private Sub Replace(ByVal newText As String)
            m_Box.Select(m_Bad.StartPosition, m_Bad.GetWord.Length)
            m_Box.SelectedText = newText
            m_Undo.Push(Tuple.Create(m_Bad.StartPosition, m_Bad.GetWord, newText))
            m_Position = m_Bad.StartPosition + newText.Length
        End Sub

        ''' <summary>Selects the word in the text box and shows it in its sentence with suggestions.</summary>
        Private Sub ShowCurrent()
            Dim text As String = m_Box.Text
            m_Box.Select(m_Bad.StartPosition, m_Bad.GetWord.Length)
            m_Box.ScrollToCaret()
            Dim first As Integer = m_Bad.StartPosition, last As Integer = m_Bad.EndPosition
            If ShowContextSentence Then
                first = text.LastIndexOfAny((".!?" & vbCr & vbLf).ToCharArray, Math.Max(m_Bad.StartPosition - 1, 0)) + 1
                While first < m_Bad.StartPosition AndAlso Char.IsWhiteSpace(text(first))
                    first += 1
                End While
                last = text.IndexOfAny((".!?" & vbCr & vbLf).ToCharArray, m_Bad.EndPosition)
                last = If(last < 0, text.Length, If(Char.IsWhiteSpace(text(last)), last, last + 1))
            End If
            m_View.SetQuery(text.Substring(first, m_Bad.StartPosition - first), m_Bad.GetWord, text.Substring(m_Bad.EndPosition, last - m_Bad.EndPosition))
            ShowSuggestions()
            m_View.IgnoreButtonEnabled = True
            m_View.IgnoreAllButtonEnabled = True
            m_View.AddButtonEnabled = True
            m_View.ChangeButtonEnabled = True
            m_View.ChangeAllButtonEnabled = True
            m_View.UndoButtonEnabled = m_Undo.Count > 0
            m_View.IgnoreButtonSelect()
        End Sub

        Private Sub ShowSuggestions()
            Dim list As ArrayList = If(m_View.SuggestionFinderCheckBoxChecked, m_Checker.FindSuggestions(m_Bad.GetWord), New ArrayList)
            m_HasSuggestions = list.Count > 0
            If Not m_HasSuggestions Then list.Add(Texts.NoSuggestionsText)
            m_View.SuggestionsListItems = list
            m_View.SuggestionsListEnabled = m_HasSuggestions
            m_View.SuggestionsLabelEnabled = m_HasSuggestions
        End Sub

        ''' <summary>The word typed over in the view, else the chosen suggestion.</summary>
        Private Function Correction() As String
            Dim typed As String = m_View.GetQueryCorrection
            If typed = m_Bad.GetWord AndAlso m_HasSuggestions AndAlso m_View.SuggestionsListSelectedItem IsNot Nothing Then Return m_View.SuggestionsListSelectedItem
            Return typed
        End Function

        Private Sub Advance()
            If FindNext() Then ShowCurrent() Else Finish(True)
        End Sub

        Private Sub Finish(ByVal completed As Boolean, Optional ByVal closing As Boolean = False)
            Dim view As IDialogView = m_View
            m_View = Nothing
            If view Is Nothing Then Return
            If completed AndAlso ShowFinishedBoxAtEnd Then view.ShowMessageBox(Texts.CheckCompletePopUpText, Texts.CheckCompletePopUpTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            view.UnregisterEvents(Me)
            If Not closing Then view.Close()
            If Modal AndAlso ModalAutoDispose AndAlso Not view.IsDisposed Then view.Dispose()
            RaiseEvent SpellCheckFinished(Me, New Global.Keyoti.RapidSpell.Event.SpellCheckEventArgs)
        End Sub

        Private Sub OnIgnore(ByVal sender As Object, ByVal e As EventArgs) Implements IDialogViewEventHandler.DialogView_IgnoreButtonClick
            m_Undo.Push(Tuple.Create(m_Bad.StartPosition, m_Bad.GetWord, m_Bad.GetWord))
            m_Position = m_Bad.EndPosition
            Advance()
        End Sub

        Private Sub OnIgnoreAll(ByVal sender As Object, ByVal e As EventArgs) Implements IDialogViewEventHandler.DialogView_IgnoreAllButtonClick
            m_Checker.IgnoreAll(m_Bad.GetWord)
            OnIgnore(sender, e)
        End Sub

        Private Sub OnAdd(ByVal sender As Object, ByVal e As EventArgs) Implements IDialogViewEventHandler.DialogView_AddButtonClick
            m_Checker.UserDictionary.AddWord(m_Bad.GetWord)
            OnIgnore(sender, e)
        End Sub

        Private Sub OnChange(ByVal sender As Object, ByVal e As EventArgs) Implements IDialogViewEventHandler.DialogView_ChangeButtonClick, IDialogViewEventHandler.DialogView_SuggestionsListDoubleClick
            Replace(Correction())
            Advance()
        End Sub

        Private Sub OnChangeAll(ByVal sender As Object, ByVal e As EventArgs) Implements IDialogViewEventHandler.DialogView_ChangeAllButtonClick
            m_ChangeAll(m_Bad.GetWord) = Correction()
            OnChange(sender, e)
        End Sub

        ''' <summary>Puts back the last word changed or passed over and shows it again.</summary>
        Private Sub OnUndo(ByVal sender As Object, ByVal e As EventArgs) Implements IDialogViewEventHandler.DialogView_UndoButtonClick
            If m_Undo.Count = 0 Then Return
            Dim last As Tuple(Of Integer, String, String) = m_Undo.Pop
            m_ChangeAll.Remove(last.Item2)
            If last.Item2 <> last.Item3 Then
                m_Box.Select(last.Item1, last.Item3.Length)
                m_Box.SelectedText = last.Item2
            End If
            m_Position = last.Item1
            Advance()
        End Sub

        Private Sub OnCancel(ByVal sender As Object, ByVal e As EventArgs) Implements IDialogViewEventHandler.DialogView_CancelButtonClick
            Finish(False)
        End Sub

        Private Sub OnClosing(ByVal sender As Object, ByVal e As CancelEventArgs) Implements IDialogViewEventHandler.DialogView_Closing
            Finish(False, True)
        End Sub

        Private Sub OnSuggestionsWanted(ByVal sender As Object, ByVal e As EventArgs) Implements IDialogViewEventHandler.DialogView_UserNeedsSuggestionsChanged
            If m_View IsNot Nothing Then ShowSuggestions()
        End Sub

        Private Sub OnNothing(ByVal sender As Object, ByVal e As EventArgs) Implements IDialogViewEventHandler.DialogView_Load,
            IDialogViewEventHandler.DialogView_QueryTextBoxEnter, IDialogViewEventHandler.DialogView_QueryTextBoxTextChanged,
            IDialogViewEventHandler.DialogView_OptionsButtonClick
        End Sub
    End Class

End Namespace
