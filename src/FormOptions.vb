''' <summary>
''' Tools > Preferences: the application settings that no other dialog edits. These are the Start
''' Page at startup, the alphabet (Alphabetical Order, Letter Patterns) and the letters of the
''' language script (letters filled into puzzles, letters that make up words). Each list offers
''' English and three custom letter sets that are kept in CustomAlphabet(2,3) and CustomScript(2,3).
''' </summary>
Public Class FormOptions
    Private Const EnglishLetters As String = "abcdefghijklmnopqrstuvwxyz"
    Private m_Alphabets(3) As String
    Private m_Scripts(3) As String
    Private m_AlphabetIndex As Integer
    Private m_ScriptIndex As Integer
    ''' <summary>
    ''' True while Load selects the saved sets, so the combo box handlers do not store the still
    ''' empty text boxes.
    ''' </summary>
    Private m_BlockEvents As Boolean

    Private Sub FormOptionsLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With MySettings.AppSettings
            CheckBoxStartPage.Checked = .StartPage
            m_Alphabets = New String() {EnglishLetters, .CustomAlphabet, .CustomAlphabet2, .CustomAlphabet3}
            m_Scripts = New String() {EnglishLetters, .CustomScript, .CustomScript2, .CustomScript3}
            ' A name that is not in the list selects English.
            m_AlphabetIndex = Math.Max(ComboBoxAlphabet.Items.IndexOf(.AlphabetName), 0)
            m_ScriptIndex = Math.Max(ComboBoxScript.Items.IndexOf(.LangScriptName), 0)
            If m_AlphabetIndex > 0 Then m_Alphabets(m_AlphabetIndex) = .Alphabet
            If m_ScriptIndex > 0 Then m_Scripts(m_ScriptIndex) = .LangScript
        End With
        m_BlockEvents = True
        ComboBoxAlphabet.SelectedIndex = m_AlphabetIndex
        ComboBoxScript.SelectedIndex = m_ScriptIndex
        m_BlockEvents = False
        ShowLetters(TextBoxAlphabet, m_Alphabets, m_AlphabetIndex)
        ShowLetters(TextBoxScript, m_Scripts, m_ScriptIndex)
    End Sub

    Private Sub ComboBoxAlphabetSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxAlphabet.SelectedIndexChanged
        If m_BlockEvents Then Exit Sub
        m_Alphabets(m_AlphabetIndex) = TextBoxAlphabet.Text
        m_AlphabetIndex = ComboBoxAlphabet.SelectedIndex
        ShowLetters(TextBoxAlphabet, m_Alphabets, m_AlphabetIndex)
    End Sub

    Private Sub ComboBoxScriptSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxScript.SelectedIndexChanged
        If m_BlockEvents Then Exit Sub
        m_Scripts(m_ScriptIndex) = TextBoxScript.Text
        m_ScriptIndex = ComboBoxScript.SelectedIndex
        ShowLetters(TextBoxScript, m_Scripts, m_ScriptIndex)
    End Sub

    ''' <summary>
    ''' English is fixed; only the custom sets can be typed in.
    ''' </summary>
    Private Shared Sub ShowLetters(ByVal box As TextBox, ByVal letterSets() As String, ByVal index As Integer)
        box.Text = letterSets(index)
        box.ReadOnly = (index = 0)
    End Sub

    ''' <summary>
    ''' The activities divide by the number of letters and pick letters at random, so an empty
    ''' set keeps the dialog open.
    ''' </summary>
    Private Sub FormOptionsFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub
        If TextBoxAlphabet.Text.Trim = String.Empty OrElse TextBoxScript.Text.Trim = String.Empty Then
            Utilities.ShowWarningMessage("Please enter the letters of the alphabet and of the language script.")
            e.Cancel = True
            Exit Sub
        End If
        m_Alphabets(m_AlphabetIndex) = TextBoxAlphabet.Text.Trim
        m_Scripts(m_ScriptIndex) = TextBoxScript.Text.Trim
        With MySettings.AppSettings
            .StartPage = CheckBoxStartPage.Checked
            .AlphabetName = ComboBoxAlphabet.Text
            .Alphabet = m_Alphabets(m_AlphabetIndex)
            .CustomAlphabet = m_Alphabets(1)
            .CustomAlphabet2 = m_Alphabets(2)
            .CustomAlphabet3 = m_Alphabets(3)
            .LangScriptName = ComboBoxScript.Text
            .LangScript = m_Scripts(m_ScriptIndex)
            .CustomScript = m_Scripts(1)
            .CustomScript2 = m_Scripts(2)
            .CustomScript3 = m_Scripts(3)
        End With
    End Sub

End Class
