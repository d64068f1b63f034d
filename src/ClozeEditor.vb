''' <summary>
''' Cloze activity editor. It removes words from the original text: every nth word of at least
''' the minimum length, and every word listed in TextBoxRemove. The worksheet text gets a blank,
''' and the answer key text shows the word in the key color, each optionally numbered "[n]".
''' ClozeActivity reads both boxes' RTF, the combo boxes and the cut words after OK. The choices
''' are kept in AppSettings.ClozeEditorSettings and the window in ClozeEditorLocationSize.
''' </summary>
Public Class ClozeEditor
    Private Const Blank As String = "__________"
    Private m_KeyColor As Color

    Public Sub New(ByVal keyColor As Color)
        InitializeComponent()
        m_KeyColor = keyColor
        ' The saved choices are the defaults; ClozeActivity then sets the worksheet's own.
        With MySettings.AppSettings.ClozeEditorSettings
            ComboBoxIncrements.Text = .ClozeWordIncrement
            ComboBoxMinWordLength.Text = .MinimumWordLength
            CheckBoxNumbering.Checked = .Numbered
            If .SpecificRemoveActive Then TextBoxRemove.Text = .SpecificRemove
        End With
    End Sub

#Region "Properties"
    Private _originalTextBlock As String = String.Empty
    ''' <summary>
    ''' The RTF of the activity's text, from which the words are removed.
    ''' </summary>
    Public Property OriginalTextBlock() As String
        Get
            Return _originalTextBlock
        End Get
        Set(ByVal value As String)
            _originalTextBlock = value
        End Set
    End Property

    Private _clozeText As String = String.Empty
    Public Property ClozeText() As String
        Get
            Return _clozeText
        End Get
        Set(ByVal value As String)
            _clozeText = value
        End Set
    End Property

    Private _clozeAnswerText As String = String.Empty
    Public Property ClozeAnswerText() As String
        Get
            Return _clozeAnswerText
        End Get
        Set(ByVal value As String)
            _clozeAnswerText = value
        End Set
    End Property

    Private _clozeWordIncrement As String = "None"
    ''' <summary>
    ''' The increment that produced the current text.
    ''' </summary>
    Public Property ClozeWordIncrement() As String
        Get
            Return _clozeWordIncrement
        End Get
        Set(ByVal value As String)
            _clozeWordIncrement = value
        End Set
    End Property

    Private _minimumWordLength As String = "5"
    ''' <summary>
    ''' The minimum length that produced the current text.
    ''' </summary>
    Public Property MinimumWordLength() As String
        Get
            Return _minimumWordLength
        End Get
        Set(ByVal value As String)
            _minimumWordLength = value
        End Set
    End Property

    Private _clozeCutWords As String = String.Empty
    ''' <summary>
    ''' The removed words in text order, separated by "|", for the word bank.
    ''' </summary>
    Public Property ClozeCutWords() As String
        Get
            Return _clozeCutWords
        End Get
        Set(ByVal value As String)
            _clozeCutWords = value
        End Set
    End Property
#End Region

    Private Sub ClozeEditorLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With MySettings.AppSettings.ClozeEditorLocationSize
            Me.Height = .Height
            Me.Width = .Width
            Me.Left = .Left
            Me.Top = .Top
        End With
        ' Without earlier cloze text both boxes start from the original text.
        If ClozeText.Trim = String.Empty Then
            SetText(RichTextBoxEditor, OriginalTextBlock)
            SetText(RichTextBoxAnswer, OriginalTextBlock)
        Else
            SetText(RichTextBoxEditor, ClozeText)
            SetText(RichTextBoxAnswer, ClozeAnswerText)
        End If
    End Sub

    Private Sub ClozeEditorFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.WindowState = FormWindowState.Normal Then
            With MySettings.AppSettings.ClozeEditorLocationSize
                .Height = Me.Height
                .Width = Me.Width
                .Left = Me.Left
                .Top = Me.Top
            End With
        End If
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            With MySettings.AppSettings.ClozeEditorSettings
                .ClozeWordIncrement = ComboBoxIncrements.Text
                .MinimumWordLength = ComboBoxMinWordLength.Text
                .Numbered = CheckBoxNumbering.Checked
                .SpecificRemove = TextBoxRemove.Text
                .SpecificRemoveActive = (TextBoxRemove.Text.Trim <> String.Empty)
            End With
        End If
    End Sub

    Private Sub ButtonApplyClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonApply.Click
        RemoveWords()
    End Sub

    Private Sub ButtonRestoreClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRestore.Click
        SetText(RichTextBoxEditor, OriginalTextBlock)
        SetText(RichTextBoxAnswer, OriginalTextBlock)
        ClozeCutWords = String.Empty
    End Sub

    ''' <summary>
    ''' Loads RTF, or plain text when the string is not RTF (an empty string clears the box).
    ''' </summary>
    Private Shared Sub SetText(ByVal box As RichTextBox, ByVal text As String)
        If text IsNot Nothing AndAlso text.StartsWith("{\rtf", StringComparison.Ordinal) Then
            box.Rtf = text
        Else
            box.Text = text
        End If
    End Sub

    ''' <summary>
    ''' Starts again from the original text. A word is a run of letters of the language script
    ''' (with apostrophes and hyphens inside it). Words listed in TextBoxRemove are always cut;
    ''' with an increment of n, every nth word of at least the minimum length is cut as well.
    ''' Replacing from the last word back keeps the earlier positions valid.
    ''' </summary>
    Private Sub RemoveWords()
        Dim increment As Integer
        Dim minLength As Integer = 1
        If IsNumeric(ComboBoxIncrements.Text) Then increment = CInt(ComboBoxIncrements.Text)
        If IsNumeric(ComboBoxMinWordLength.Text) Then minLength = CInt(ComboBoxMinWordLength.Text)
        Dim specific As New List(Of String)
        For Each word As String In TextBoxRemove.Text.Split(New Char() {","c, ";"c, " "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            specific.Add(word.ToLower(Globalization.CultureInfo.CurrentCulture))
        Next

        Using worksheet As New RichTextBox, answerKey As New RichTextBox
            SetText(worksheet, OriginalTextBlock)
            SetText(answerKey, OriginalTextBlock)
            Dim text As String = worksheet.Text
            Dim letters As String = MySettings.AppSettings.LangScript.ToLower(Globalization.CultureInfo.CurrentCulture)
            Dim starts As New List(Of Integer)
            Dim words As New List(Of String)
            Dim counted As Integer
            Dim position As Integer
            While position < text.Length
                Dim wordEnd As Integer = position
                While wordEnd < text.Length AndAlso (letters.IndexOf(Char.ToLower(text(wordEnd), Globalization.CultureInfo.CurrentCulture)) >= 0 _
                    OrElse (wordEnd > position AndAlso "'-’".IndexOf(text(wordEnd)) >= 0))
                    wordEnd += 1
                End While
                If wordEnd = position Then
                    position += 1
                Else
                    ' A trailing apostrophe or hyphen belongs to the punctuation, not the word.
                    Dim word As String = text.Substring(position, wordEnd - position).TrimEnd("'"c, "-"c, "’"c)
                    Dim cut As Boolean = specific.Contains(word.ToLower(Globalization.CultureInfo.CurrentCulture))
                    If Not cut AndAlso increment > 0 AndAlso word.Length >= minLength Then
                        counted += 1
                        cut = (counted Mod increment = 0)
                    End If
                    If cut Then
                        starts.Add(position)
                        words.Add(word)
                    End If
                    position = wordEnd
                End If
            End While

            For index As Integer = words.Count - 1 To 0 Step -1
                Dim number As String = String.Empty
                If CheckBoxNumbering.Checked Then number = "[" & CStr(index + 1) & "]"
                worksheet.Select(starts(index), words(index).Length)
                worksheet.SelectedText = number & Blank
                answerKey.Select(starts(index), words(index).Length)
                answerKey.SelectionColor = m_KeyColor
                If number <> String.Empty Then
                    answerKey.Select(starts(index), 0)
                    answerKey.SelectedText = number
                End If
            Next
            RichTextBoxEditor.Rtf = worksheet.Rtf
            RichTextBoxAnswer.Rtf = answerKey.Rtf
            ClozeCutWords = String.Join("|", words.ToArray)
        End Using
        ClozeWordIncrement = ComboBoxIncrements.Text
        MinimumWordLength = ComboBoxMinWordLength.Text
    End Sub

End Class
