' Walks a DataGridView cell by cell, row by row, and loads each cell's text into TextBoxCheck for
' the spell checker. CheckString finds the next bad word from m_StartPosition, marks it red and
' fills the suggestion list. It then waits for a button, and each button handler moves
' m_StartPosition past the handled word and calls CheckString again. When a cell has no more bad
' words, its edited text is written back and GetNextGridString loads the next cell. Change All
' pairs are kept in m_ChangeAllList and applied without asking whenever the same word turns up
' again in any later cell.
Imports Keyoti.RapidSpell
Public Class FormSpellCheck

    '----- Member -----
    Private m_CurrentCell As DataGridViewCell
    ''' <summary>
    ''' The bad word last returned by NextBadWord; every button handler reads its text for the
    ''' selection length and for IgnoreAll, AddWord and Change All.
    ''' </summary>
    Private m_BadWord As Keyoti.RapidSpell.BadWord
    Private m_NewWord As String
    ''' <summary>
    ''' Character index in TextBoxCheck where the next scan starts; it is set to 0 for each new cell
    ''' and on Resume, and moved past each handled word.
    ''' </summary>
    Private m_StartPosition As Integer
    ''' <summary>
    ''' BadWord to NewWord pairs recorded by Change All; duplicates are allowed and the first match
    ''' in list order is applied.
    ''' </summary>
    Private m_ChangeAllList As New MyCollections.TCollection(Of ChangeAll)
    ''' <summary>
    ''' Row and column of m_CurrentCell; together they walk the grid row by row, across the columns
    ''' of each row.
    ''' </summary>
    Private m_RowCounter As Integer
    Private m_CellCounter As Integer
    ''' <summary>
    ''' One checker instance serves every cell, so IgnoreAll words and user dictionary additions
    ''' last for the whole session of this form.
    ''' </summary>
    Property Spellchecker As New RapidSpellChecker
    Public Property DataGrid As DataGridView


    '----------------------------------------------------------------
    '	Purpose     : Check each grid value with spell checker
    '----------------------------------------------------------------
    Private Sub FSpellCheckLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Checking starts as soon as the form loads, so DataGrid must be assigned before the form
        ' is shown.
        SpellCheckGrid()
    End Sub

    '----------------------------------------------------------------
    '	Purpose     : Check grid value with spell checker
    '----------------------------------------------------------------
    Public Sub SpellCheckGrid()
        m_RowCounter = 0
        m_StartPosition = 0
        m_ChangeAllList.Clear()
        ' Starts at row 0, in whatever column m_CellCounter already holds (0 on a new form).
        m_CurrentCell = DataGrid.Rows(m_RowCounter).Cells(m_CellCounter)
        ' Text can be DbNull
        If IsDBNull(m_CurrentCell.Value) Then
            TextBoxCheck.Text = String.Empty
        Else
            TextBoxCheck.Text = CStr(m_CurrentCell.Value)
        End If
        m_StartPosition = 0
        CheckString()
    End Sub

    '----------------------------------------------------------------
    '	Purpose     : Get next grid value
    '----------------------------------------------------------------
    Private Sub GetNextGridString()
        ' Moves to the next column and wraps past the last column; with 3 columns, cell 2 of row 0
        ' is followed by cell 0 of row 1.
        m_CellCounter += 1
        'များဆုံးသွားရင် Row ရှာ
        If m_CellCounter > (DataGrid.Rows(m_RowCounter).Cells.Count - 1) Then
            m_RowCounter += 1
            m_CellCounter = 0
        End If
        ' Grid ဆုံးရရင် ပယ်ချ
        If m_RowCounter = DataGrid.Rows.Count - 1 Then
            Utilities.ShowInfoMessage(My.Resources.MessageSpellCheckIsFinished)
            Me.Close()
        End If
        ' Guards the new-row placeholder, which has no stored value to check.
        If Not DataGrid.Rows(m_RowCounter).IsNewRow Then
            m_CurrentCell = DataGrid.Rows(m_RowCounter).Cells(m_CellCounter)
            ' Text can be DbNull
            If IsDBNull(m_CurrentCell.Value) Then
                TextBoxCheck.Text = String.Empty
            Else
                TextBoxCheck.Text = CStr(m_CurrentCell.Value)
            End If
            m_StartPosition = 0

        End If

    End Sub

    '--------------------------------------------------------------
    '   Purpose     : Check String with Spell checker tools
    '   Note        : Never use recursive call since StackOverflow
    '--------------------------------------------------------------
    Private Sub CheckString()
        Dim count As Integer
        Dim alSuggestions As New ArrayList
        m_NewWord = String.Empty

        ' A clean cell and a Change All replacement come back here instead of calling CheckString
        ' again, so a long grid does not deepen the stack.
CheckAgain:
        ' The text is checked again on every pass because replacements change it, and SetPosition
        ' resumes the scan after the words already handled.
        Spellchecker.Check(TextBoxCheck.Text)
        Spellchecker.SetPosition(m_StartPosition)
        m_BadWord = Spellchecker.NextBadWord
        If m_BadWord Is Nothing Then
            '---- No badword is found ----
            If TextBoxCheck.Text <> If(IsDBNull(m_CurrentCell.Value), String.Empty, CStr(m_CurrentCell.Value)) Then
                m_CurrentCell.Value = CStr(TextBoxCheck.Text)
            End If
            GetNextGridString()
            ' The new-row placeholder ends the grid.
            If DataGrid.Rows(m_RowCounter).IsNewRow Then Exit Sub
            GoTo CheckAgain
        End If

        '---- Existing Change All is changed ----
        For Each objChangeAll As ChangeAll In m_ChangeAllList
            ' A word already chosen for Change All is replaced in place and the scan goes on, so
            ' the user is not asked again.
            If objChangeAll.BadWord = CType(m_BadWord, WordOccurrence).GetWord() Then
                TextBoxCheck.SelectionStart = CType(Spellchecker.CurrentBadWord, WordOccurrence).StartPosition
                TextBoxCheck.SelectionLength = CType(m_BadWord, WordOccurrence).GetWord.Length()
                TextBoxCheck.SelectionColor = Color.Black
                TextBoxCheck.SelectedText = objChangeAll.NewWord
                ' Resumes on the last character of the replacement; a bad word at 10 replaced by
                ' "their" (length 5) gives 10 + 5 - 1 = 14.
                m_StartPosition = CType(Spellchecker.CurrentBadWord, WordOccurrence).StartPosition + objChangeAll.NewWord.Length - 1
                GoTo CheckAgain
            End If
        Next

        ' The bad word is coloured red, then the caret collapses to its end so that typing does
        ' not overwrite the highlighted text.
        TextBoxCheck.Focus()
        TextBoxCheck.SelectionStart = CType(Spellchecker.CurrentBadWord, WordOccurrence).StartPosition
        TextBoxCheck.SelectionLength = CType(m_BadWord, WordOccurrence).GetWord.Length()
        TextBoxCheck.SelectionColor = Color.Red
        TextBoxCheck.SelectionStart = CType(Spellchecker.CurrentBadWord, WordOccurrence).EndPosition
        TextBoxCheck.SelectionLength = 0
        TextBoxCheck.Focus()
        Try
            alSuggestions.Clear()
            ' The list is rebuilt for each bad word and its first entry is selected, so Change
            ' works without a click.
            alSuggestions = Spellchecker.FindSuggestions
            ListBoxSuggestions.Enabled = True
            ListBoxSuggestions.Items.Clear()
            If alSuggestions.Count > 0 Then
                For count = 0 To alSuggestions.Count - 1
                    ListBoxSuggestions.Items.Add(alSuggestions(count))
                Next
            End If
            If ListBoxSuggestions.Items.Count > 0 Then
                ListBoxSuggestions.SelectedIndex = 0
            End If
        Catch ex As NoCurrentBadWordException
            ' The exception is passed to the shared handler, and the form stays open on the
            ' current word.
            Exceptions.Handle(ex)
        End Try
        TextBoxCheck.Focus()
    End Sub

    '--------------------------------------------------------------
    '   Purpose     : Ignore button
    '--------------------------------------------------------------
    Private Sub ButtonIgnoreClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonIgnore.Click
        ' The red mark is cleared, and scanning resumes at the word's end, so this one occurrence
        ' stays as written.
        TextBoxCheck.SelectionStart = CType(Spellchecker.CurrentBadWord, WordOccurrence).StartPosition
        TextBoxCheck.SelectionLength = CType(m_BadWord, WordOccurrence).GetWord.Length()
        TextBoxCheck.SelectionColor = Color.Black
        m_StartPosition = CType(Spellchecker.CurrentBadWord, WordOccurrence).EndPosition

        CheckString()
    End Sub

    '--------------------------------------------------------------
    '   Purpose     : Ignore all button
    '--------------------------------------------------------------
    Private Sub ButtonIgnoreAllClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonIgnoreAll.Click
        TextBoxCheck.SelectionStart = CType(Spellchecker.CurrentBadWord, WordOccurrence).StartPosition
        TextBoxCheck.SelectionLength = CType(m_BadWord, WordOccurrence).GetWord.Length()
        TextBoxCheck.SelectionColor = Color.Black
        ' Telling the checker to ignore the word makes later cells skip it too, because the same
        ' checker instance is reused.
        Spellchecker.IgnoreAll(CType(m_BadWord, WordOccurrence).GetWord())
        m_StartPosition = CType(Spellchecker.CurrentBadWord, WordOccurrence).EndPosition

        CheckString()
    End Sub

    '--------------------------------------------
    '   Purpose     : Replace button
    '--------------------------------------------
    Private Sub ButtonChangeClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonChange.Click
        ' With no suggestion selected, the text is left as it is and the handler acts like Ignore.
        m_NewWord = ListBoxSuggestions.Text
        If m_NewWord <> String.Empty Then
            TextBoxCheck.SelectionStart = CType(Spellchecker.CurrentBadWord, WordOccurrence).StartPosition
            TextBoxCheck.SelectionLength = CType(m_BadWord, WordOccurrence).GetWord.Length()
            TextBoxCheck.SelectionColor = Color.Black
            TextBoxCheck.SelectedText = m_NewWord
        End If
        ' An empty choice resumes at the bad word's end; otherwise it resumes on the replacement's
        ' last character, the same formula the Change All replay uses.
        m_StartPosition = If(m_NewWord = String.Empty, CType(Spellchecker.CurrentBadWord, WordOccurrence).EndPosition, CType(Spellchecker.CurrentBadWord, WordOccurrence).StartPosition + m_NewWord.Length - 1)
        CheckString()
    End Sub


    '--------------------------------------------
    '   Purpose     : Replace all button
    '--------------------------------------------
    Private Sub ButtonChangeAllClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonChangeAll.Click
        m_NewWord = ListBoxSuggestions.Text
        If m_NewWord <> String.Empty Then
            TextBoxCheck.SelectionStart = CType(Spellchecker.CurrentBadWord, WordOccurrence).StartPosition
            TextBoxCheck.SelectionLength = CType(m_BadWord, WordOccurrence).GetWord.Length()
            TextBoxCheck.SelectionColor = Color.Black
            TextBoxCheck.SelectedText = m_NewWord
            ' Create ChangeAllItem
            Dim objChangeAllItem As New ChangeAll
            ' The pair is stored only when a replacement was chosen, and CheckString then applies
            ' it to later occurrences.
            objChangeAllItem.BadWord = CType(m_BadWord, WordOccurrence).GetWord()
            objChangeAllItem.NewWord = m_NewWord
            ' Add into change All collection
            m_ChangeAllList.Add(objChangeAllItem)
        End If
        m_StartPosition = If(m_NewWord = String.Empty, CType(Spellchecker.CurrentBadWord, WordOccurrence).EndPosition, CType(Spellchecker.CurrentBadWord, WordOccurrence).StartPosition + m_NewWord.Length - 1)
        CheckString()
    End Sub

    '------------------------------
    '   Purpose     : Show Text
    '------------------------------
    Private Sub ListBoxSuggestionsSelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBoxSuggestions.SelectedValueChanged
        ' Keeps m_NewWord in step with the list, although both change handlers read the list text
        ' again when clicked.
        m_NewWord = ListBoxSuggestions.Text
    End Sub


    '--------------------------------------------------------------
    '   Purpose     : Close the form
    '--------------------------------------------------------------
    Private Sub ButtonCancelClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Any key press means a manual edit, so all red marks are cleared and the caret is restored.
    ''' The word buttons stay disabled until Resume, because the stored bad word positions may no
    ''' longer match the text.
    ''' </summary>
    Private Sub TextBoxCheckKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxCheck.KeyDown
        Dim selectionStartValue As Integer = TextBoxCheck.SelectionStart
        TextBoxCheck.SelectionStart = 0
        TextBoxCheck.SelectionLength = TextBoxCheck.Text.Length
        TextBoxCheck.SelectionColor = Color.Black
        TextBoxCheck.SelectionLength = 0
        TextBoxCheck.SelectionStart = selectionStartValue
        ButtonIgnore.Enabled = False
        ButtonIgnoreAll.Enabled = False
        ButtonAdd.Enabled = False
        ButtonChange.Enabled = False
        ButtonChangeAll.Enabled = False
        ButtonResume.Enabled = True
    End Sub

    Private Sub ButtonAddClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAdd.Click
        Dim strWord As String
        strWord = CType(m_BadWord, WordOccurrence).GetWord
        ' The word goes into the checker's user dictionary, so it is no longer flagged anywhere in
        ' this session.
        Spellchecker.userDictionary.AddWord(strWord)
        TextBoxCheck.SelectionStart = CType(Spellchecker.CurrentBadWord, WordOccurrence).StartPosition
        TextBoxCheck.SelectionLength = CType(m_BadWord, WordOccurrence).GetWord.Length()
        TextBoxCheck.SelectionColor = Color.Black
        m_StartPosition = CType(Spellchecker.CurrentBadWord, WordOccurrence).EndPosition
        CheckString()
    End Sub

    Private Sub ButtonResumeClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonResume.Click
        ButtonIgnore.Enabled = True
        ButtonIgnoreAll.Enabled = True
        ButtonAdd.Enabled = True
        ButtonChange.Enabled = True
        ButtonChangeAll.Enabled = True
        ButtonResume.Enabled = False
        ' After manual edits, the whole current cell is checked again from its first character.
        m_StartPosition = 0
        CheckString()
    End Sub

    Private Sub ButtonHelpClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens the spell checker topic of the help file found under the application's startup
        ' folder.
        Help.ShowHelp(Me, Application.StartupPath & FormWorkspace.HelpFile, HelpNavigator.Topic, "/Spell_Checker.htm")
    End Sub
End Class

''' <summary>
''' Holds one Change All pair: the misspelled text and its replacement; both start as empty strings.
''' </summary>
Public Class ChangeAll
    Private _index As Int32
    Public Property Index() As Int32
        Get
            Return _index
        End Get
        Set(ByVal value As Int32)
            _index = value
        End Set
    End Property

    Private _badWord As String = String.Empty
    Public Property BadWord() As String
        Get
            Return _badWord
        End Get
        Set(ByVal value As String)
            _badWord = value
        End Set
    End Property

    Private _newWord As String = String.Empty
    Public Property NewWord() As String
        Get
            Return _newWord
        End Get
        Set(ByVal value As String)
            _newWord = value
        End Set
    End Property

End Class
