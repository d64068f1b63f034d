''' <summary>
''' Chooses the spelling dictionary for the editors. The names are the ones that
''' Utilities.GetSpellingDictionaryFilePath knows; the caller loads the chosen one by name.
''' </summary>
Public Class FormDictionarySelect

    Public ReadOnly Property DictionaryName() As String
        Get
            If ListBoxDictionaries.SelectedItem Is Nothing Then Return MySettings.AppSettings.SpellingDictionaryName
            Return ListBoxDictionaries.SelectedItem.ToString
        End Get
    End Property

    Private Sub FormDictionarySelectLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The current dictionary is selected; an unknown name leaves the list without a selection.
        ListBoxDictionaries.SelectedItem = MySettings.AppSettings.SpellingDictionaryName
    End Sub

    Private Sub ListBoxDictionariesDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxDictionaries.DoubleClick
        If ListBoxDictionaries.SelectedItem IsNot Nothing Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
