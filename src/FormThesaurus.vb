' Looks up words with a thesaurus engine and lets the user browse the results in two linked lists.
' A search fills the meanings list and myTerms in step, so a selected meaning's index finds its
' Term, whose synonyms then feed the synonyms list. Picking a synonym shows it for copying, and
' double-clicking one searches on it.
Imports Keyoti.Thesaurus.Model
Imports Keyoti.Thesaurus.Windows
Imports ZallaLor.VocabularyWF4.MyCollections
Imports System.Globalization

Public Class FormThesaurus

    Private myThesaurus As New Thesaurus()
    Private myTerms As New TCollection(Of Term)

    Private Sub ButtonSearchClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSearch.Click

        Dim termList As ArrayList = myThesaurus.ThesaurusEngine.GetMatchingTerms(TextBoxSearch.Text.Trim)

        Dim item As String = String.Empty

        myTerms.Clear()

        ListBoxMeanings.Items.Clear()


        For i As Integer = 0 To termList.Count - 1


            Dim t As Term = CType(termList(i), Term)

            myTerms.Add(t)

            ' A Value containing "]" keeps only the text from two characters past it; for example
            ' "[n] cat" has "]" at 2, so x is 4 and the label becomes "cat (noun)" when WordType
            ' is "Noun".
            If t.Value.IndexOf("]", StringComparison.OrdinalIgnoreCase) > -1 Then
                Dim x As Integer = t.Value.IndexOf("]", StringComparison.OrdinalIgnoreCase) + 2

                If x < t.Value.Length Then
                    item = t.Value.Substring(x) + " (" + t.WordType.ToLower(CultureInfo.CurrentCulture) + ")"
                Else
                    ' When nothing follows the bracket, the label is only the word type.
                    item = " (" + t.WordType.ToLower(CultureInfo.CurrentCulture) + ")"
                End If

            Else
                item = t.Value + " (" + t.WordType.ToLower(CultureInfo.CurrentCulture) + ")"
            End If

            ListBoxMeanings.Items.Add(item)

        Next

    End Sub

    Private Sub ListBoxMeaningsSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ListBoxMeanings.SelectedIndexChanged

        Dim selectedTerm_ As Integer = Me.ListBoxMeanings.SelectedIndex
        ' If the selected index is out of range, the exception is swallowed and the synonyms list
        ' keeps its current contents.
        Try
            Dim selectedTerm As Term = CType(myTerms.Item(selectedTerm_), Term)
            ' DataSource is cleared first because Items cannot be changed while a data source is
            ' bound.
            Me.ListBoxSynonyms.DataSource = Nothing
            ListBoxSynonyms.Items.Clear()
            Me.ListBoxSynonyms.DataSource = selectedTerm.Synonyms

        Catch ex As ArgumentOutOfRangeException
            'Ignore

        End Try
    End Sub

    Private Sub ListBoxSynonymsSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles ListBoxSynonyms.SelectedIndexChanged

        TextBoxSelection.Text = CType(ListBoxSynonyms.SelectedValue, String)
    End Sub

    Private Sub ListBoxSynonymsDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles ListBoxSynonyms.DoubleClick


        Me.TextBoxSearch.Text = CType(ListBoxSynonyms.SelectedValue, String)
        ' Running the search again on the chosen synonym lets the user move from word to word.
        ButtonSearchClick(Me, e)
    End Sub

    Private Sub ButtonCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click
        Clipboard.SetDataObject(Me.TextBoxSelection.Text.Trim)
    End Sub

    Private Sub TextBoxSearchKeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles TextBoxSearch.KeyUp
        ' Pressing Enter starts the same search as the button.
        If e.KeyCode = Keys.Enter _
            Then

            ButtonSearchClick(Me, e)
        End If

    End Sub


End Class
