' Lets the user edit the bad-word list stored in MySettings.AppSettings.BadWordlist. Load copies
' the stored texts into ListBoxWords, Add, Delete and Clear All edit only the list box, and OK
' writes the list box back to the settings. Closing with a Cancel result asks for confirmation
' when edits or untyped-in text are pending.
Imports ZallaLor.VocabularyWF4.Classes.VocabModel

Public Class FormBadWordOptions
    ''' <summary>
    ''' Set by Add, Delete and Clear All and never reset.
    ''' </summary>
    Private m_IsDirty As Boolean
    
    Private Sub ButtonOkClick(sender As System.Object, e As System.EventArgs) Handles ButtonOk.Click
        ' Text still in the box when OK is clicked is kept, as if Add had been clicked.
        If TextBoxAdd.Text.Trim <> String.Empty Then
            ListBoxWords.Items.Add(Utilities.SimpleCrypt(TextBoxAdd.Text.Trim))
        End If
        
        ' The settings list is rebuilt from the list box in its order, so duplicates are kept.
        MySettings.AppSettings.BadWordlist.Clear()
        For i As Integer = 0 To ListBoxWords.Items.Count - 1
            Dim NewWord As New BadWord
            NewWord.Text = CType(ListBoxWords.Items.Item(i), String)
            MySettings.AppSettings.BadWordlist.Add(NewWord)
        Next
        Me.Close()
    End Sub
    
    Private Sub FormBadWordOptionsFormClosing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.FormClosing
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            ' Text left in the add box counts as a change even when the dirty flag is unset.
            If m_IsDirty Or TextBoxAdd.Text.Trim <> String.Empty Then
                'user may have made changes so cancel clicked so ask user if they really want to quit
                Dim FindResult As DialogResult = Utilities.ShowYesNoMessage("All changes will be lost. Are you sure you want to cancel this dialog?")
                If FindResult = Windows.Forms.DialogResult.No Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If
    End Sub
    
    Private Sub FBadWordOptionsLoad(sender As Object, e As System.EventArgs) Handles MyBase.Load
        For Each Word As BadWord In MySettings.AppSettings.BadWordlist
            ' Blank stored entries are not shown, so the next OK drops them.
            If Word.Text.Trim <> String.Empty Then
                ListBoxWords.Items.Add(Word.Text)
            End If
        Next
    End Sub
    
    Private Sub ButtonClearAllClick(sender As System.Object, e As System.EventArgs) Handles ButtonClearAll.Click
        ListBoxWords.Items.Clear()
        ListBoxWords.Text = String.Empty
        m_IsDirty = True
    End Sub
    
    Private Sub ButtonAddClick(sender As System.Object, e As System.EventArgs) Handles ButtonAdd.Click
        If TextBoxAdd.Text.Trim <> String.Empty Then
            ' Stored as passed through Utilities.SimpleCrypt, while loaded entries are shown as
            ' stored.
            ListBoxWords.Items.Add(Utilities.SimpleCrypt(TextBoxAdd.Text.Trim))
            TextBoxAdd.Text = String.Empty
            m_IsDirty = True
        End If
    End Sub
    
    Private Sub ButtonDeleteClick(sender As System.Object, e As System.EventArgs) Handles ButtonDelete.Click
        ListBoxWords.Items.Remove(ListBoxWords.SelectedItem)
        ' Marked dirty even if nothing was selected.
        m_IsDirty = True
    End Sub
    
    Private Sub ButtonHelpClick(sender As System.Object, e As System.EventArgs) Handles ButtonHelp.Click
        Help.ShowHelp(Me, Application.StartupPath & FormWorkspace.HelpFile, HelpNavigator.Topic, "/Bad_Word_Filter.htm")
    End Sub    
End Class
