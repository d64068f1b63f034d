''' <summary>
''' Word list editor dictionary: finds a word in the master dictionary (word and definition pairs
''' read from Dictionaries\dictionary.txt) and hands back the chosen definition as the clue.
''' </summary>
Public Class FormDictionaryClues
    Private m_Dictionary()() As String
    ''' <summary>
    ''' Dictionary index of each line in ListBoxWords, in the same order.
    ''' </summary>
    Private m_Matches As New List(Of Integer)

    Public Sub New(ByVal dictionary()() As String)
        Me.New(String.Empty, dictionary)
    End Sub

    Public Sub New(ByVal word As String, ByVal dictionary()() As String)
        InitializeComponent()
        m_Dictionary = dictionary
        ' Setting the text runs the search, so the list opens on the word's entries.
        TextBoxWord.Text = word
    End Sub

    ''' <summary>
    ''' The definition as shown, including any edits made in the box.
    ''' </summary>
    Public ReadOnly Property Definition() As String
        Get
            Return TextBoxDefinition.Text
        End Get
    End Property

    ''' <summary>
    ''' Lists every entry whose word starts with the search text. An exact match is selected
    ''' first, otherwise the first entry.
    ''' </summary>
    Private Sub TextBoxWordTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxWord.TextChanged
        Dim search As String = TextBoxWord.Text.Trim
        Dim selectIndex As Integer = -1
        m_Matches.Clear()
        ListBoxWords.BeginUpdate()
        ListBoxWords.Items.Clear()
        If search <> String.Empty AndAlso m_Dictionary IsNot Nothing Then
            For index As Integer = 0 To m_Dictionary.Length - 1
                Dim entry() As String = m_Dictionary(index)
                If entry IsNot Nothing AndAlso entry(0) <> String.Empty AndAlso _
                    entry(0).StartsWith(search, StringComparison.CurrentCultureIgnoreCase) Then
                    If selectIndex = -1 AndAlso String.Compare(entry(0), search, StringComparison.CurrentCultureIgnoreCase) = 0 Then
                        selectIndex = m_Matches.Count
                    End If
                    m_Matches.Add(index)
                    ListBoxWords.Items.Add(entry(0) & " - " & entry(1))
                End If
            Next
        End If
        ListBoxWords.EndUpdate()
        If ListBoxWords.Items.Count > 0 Then
            ListBoxWords.SelectedIndex = Math.Max(selectIndex, 0)
        Else
            TextBoxDefinition.Text = String.Empty
        End If
    End Sub

    Private Sub ListBoxWordsSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxWords.SelectedIndexChanged
        If ListBoxWords.SelectedIndex < 0 Then Exit Sub
        TextBoxDefinition.Text = m_Dictionary(m_Matches(ListBoxWords.SelectedIndex))(1)
    End Sub

    Private Sub ListBoxWordsDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxWords.DoubleClick
        If ListBoxWords.SelectedIndex >= 0 Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
