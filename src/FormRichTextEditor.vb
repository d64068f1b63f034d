' Hosts a rich text editor window built around a spell-checking, printable rich text box, with
' commands for files, clipboard, character formatting, zoom, printing, spelling and thesaurus.
' Toolbar and context-menu handlers forward to the menu handlers, so each command has one
' implementation. New, open and close share CurrentFilePath, the open and save folders and the
' control's Modified flag: any command that would discard text first asks OkToClear or OkToClose,
' which may call Save, which falls back to SaveAs when no usable path exists. Window bounds,
' auto-spell state and the dictionary name are read from application settings and written back to
' them.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Microsoft.Win32
Public Class FormRichTextEditor

    ''' <summary>
    ''' Index of the next character to print. BeginPrint resets it to 0 and each PrintPage call
    ''' advances it, so every print or preview run starts at the top of the document.
    ''' </summary>
    Private m_CheckPrint As Integer

#Region "Member Variables"
    ''' <summary>
    ''' Folder the open dialog starts in. It starts at the text files folder on load and then
    ''' follows the folder of the last file opened.
    ''' </summary>
    Private m_CurrentOpenFolder As String = String.Empty
    ''' <summary>
    ''' Folder the Save As dialog starts in. It starts equal to the open folder and then follows the
    ''' folder of the last successful Save As.
    ''' </summary>
    Private m_CurrentSaveFolder As String = String.Empty
#End Region

#Region "Properties"
    ' Current open and save file
    Private _currentFilePath As String = String.Empty
    ''' <summary>
    ''' Full path of the document being edited. An empty string marks a document that has never been
    ''' saved, which makes Save defer to SaveAs.
    ''' </summary>
    Public Property CurrentFilePath() As String
        Get
            Return _currentFilePath
        End Get
        Set(ByVal value As String)
            _currentFilePath = value
        End Set
    End Property
#End Region

    ' Constructor
    Public Sub New()

        InitializeComponent()

        ' ClearFormatting resets the selection to the control's base font, so this 12-point sans
        ' serif face defines normal text.
        MySpellingRichTextBoxPrintControl.Font = FontUtilities.GetFullStyleSansSerifFont(12)

    End Sub

#Region "Event Handlers and Procedures"

#Region "Form Events"
    Private Sub RichTextEditorLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Restores the window bounds that FormRichTextEditorFormClosing stored when the window
        ' last closed.
        Me.Height = MySettings.AppSettings.RichTextEditorLocationSize.Height
        Me.Width = MySettings.AppSettings.RichTextEditorLocationSize.Width
        Me.Left = MySettings.AppSettings.RichTextEditorLocationSize.Left
        Me.Top = MySettings.AppSettings.RichTextEditorLocationSize.Top

        m_CurrentOpenFolder = FolderFileUtilities.AcquireTextFilesFolder()
        ' The save folder starts at the same place as the open folder; the two diverge once a file
        ' is opened or saved elsewhere.
        m_CurrentSaveFolder = m_CurrentOpenFolder

        ' Restores the menu check mark from settings.
        MenuItemAutoCheckSpelling.Checked = MySettings.AppSettings.TextEditorAutoSpell

        ' LoadDictionary also writes the dictionary name back to settings.
        LoadDictionary(MySettings.AppSettings.SpellingDictionaryName)

    End Sub
#End Region

#Region "Menu Events"
    'File Menu

    Private Sub MenuItemNewClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNew.Click
        ' OkToClear returns False when the user cancels or a requested save fails; the current
        ' text is then left untouched.
        If OkToClear() = True Then
            MySpellingRichTextBoxPrintControl.Clear()
            ' Clearing the path makes the next Save go through SaveAs.
            Me.CurrentFilePath = String.Empty
            Me.Text = "Text Editor: New Document"
        End If

    End Sub

    Private Sub MenuItemOpenClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemOpen.Click
        If OkToClear() = True Then
            ' The dialog opens only after unsaved changes have been dealt with. Cancelling it
            ' leaves the current document as it was.
            OpenFileDialog()
        End If


    End Sub

    Private Sub MenuItemSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSave.Click
        ' The result is ignored here; only OkToClear and OkToClose act on Save's return value.
        Save()
    End Sub

    Private Sub MenuItemSaveAsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSaveAs.Click
        SaveAs()
    End Sub
    Private Sub MenuItemExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemExit.Click
        Me.Close()
    End Sub

    'View Menu
    Private Sub MenuItemZoomOutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoomOut.Click
        ' Zoom moves in steps of 0.25 between 0.25 and 2.0. From 1.0, three clicks give 0.75, 0.5
        ' and 0.25. At 0.25 both zoom-out commands are disabled, and any step out re-enables zoom
        ' in.
        If MySpellingRichTextBoxPrintControl.ZoomFactor > 0.25F Then
            MySpellingRichTextBoxPrintControl.ZoomFactor = MySpellingRichTextBoxPrintControl.ZoomFactor - 0.25F
            If MySpellingRichTextBoxPrintControl.ZoomFactor <= 0.25F Then
                ToolStripZoomOut.Enabled = False
                MenuItemZoomOut.Enabled = False
            End If
            ToolStripZoomIn.Enabled = True
            MenuItemZoomIn.Enabled = True
        End If
    End Sub
    Private Sub MenuItemZoomInClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoomIn.Click
        ' Mirror of zoom out. From 1.75 one click reaches 2.0, which disables both zoom-in
        ' commands; the check uses the value after the change.
        If MySpellingRichTextBoxPrintControl.ZoomFactor < 2.0 Then
            MySpellingRichTextBoxPrintControl.ZoomFactor = MySpellingRichTextBoxPrintControl.ZoomFactor + 0.25F
            If MySpellingRichTextBoxPrintControl.ZoomFactor >= 2.0 Then
                ToolStripZoomIn.Enabled = False
                MenuItemZoomIn.Enabled = False
            End If
            ToolStripZoomOut.Enabled = True
            MenuItemZoomOut.Enabled = True
        End If
    End Sub

    'Edit Menu
    Private Sub MenuItemSelectAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSelectAll.Click
        MySpellingRichTextBoxPrintControl.SelectAll()

    End Sub
    Private Sub MenuItemCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCopy.Click
        MySpellingRichTextBoxPrintControl.Copy()
    End Sub
    Private Sub MenuItemCutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCut.Click
        MySpellingRichTextBoxPrintControl.Cut()
    End Sub
    Private Sub MenuItemPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPaste.Click
        MySpellingRichTextBoxPrintControl.Paste()
        ' After the paste, the whole document's RTF, not only the pasted part, is rewritten
        ' through RichTextUtilities.RemoveRtfObjects. This is the same filtering OpenFile applies
        ' to loaded RTF.
        MySpellingRichTextBoxPrintControl.Rtf = RichTextUtilities.RemoveRtfObjects(MySpellingRichTextBoxPrintControl.Rtf)
    End Sub

    Private Sub MenuItemPasteNonFormattedClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPasteUnformatted.Click
        ' Only plain text is taken from the clipboard and written over the selection. If the
        ' clipboard holds no text, nothing changes.
        If Clipboard.ContainsData(System.Windows.Forms.DataFormats.Text) Then
            MySpellingRichTextBoxPrintControl.SelectedText = CStr(Clipboard.GetData(System.Windows.Forms.DataFormats.Text))
        End If
    End Sub

    Private Sub MenuItemSelectFontClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSelectFont.Click

        ' SelectionFont is Nothing when the selection mixes fonts. The dialog then opens with no
        ' preset font, and its color is not updated from the selection.
        If MySpellingRichTextBoxPrintControl.SelectionFont IsNot Nothing Then
            FontDialog1.Font = MySpellingRichTextBoxPrintControl.SelectionFont
            FontDialog1.Color = MySpellingRichTextBoxPrintControl.SelectionColor
        Else
            FontDialog1.Font = Nothing
        End If
        ' The Apply button is shown, but the chosen font and color reach the selection only when
        ' the dialog closes with OK.
        FontDialog1.ShowApply = True
        FontDialog1.ShowColor = True
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            MySpellingRichTextBoxPrintControl.SelectionFont = FontDialog1.Font
            MySpellingRichTextBoxPrintControl.SelectionColor = FontDialog1.Color
        End If
    End Sub

    Private Sub MenuItemBoldClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemBold.Click
        SelectedTextBold(MySpellingRichTextBoxPrintControl)
    End Sub
    Private Sub MenuItemItalicClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemItalic.Click
        SelectedTextItalic(MySpellingRichTextBoxPrintControl)
    End Sub
    Private Sub MenuItemUnderlineClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemUnderline.Click
        SelectedTextUnderline(MySpellingRichTextBoxPrintControl)
    End Sub

    Private Sub MenuItemNormalClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNormal.Click
        ClearFormatting(MySpellingRichTextBoxPrintControl)
    End Sub


    Private Sub MenuItemSuperscriptClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSuperscript.Click
        SelectedTextSuperscript(MySpellingRichTextBoxPrintControl)
    End Sub
    Private Sub MenuItemSubscriptClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSubscript.Click
        SelectedTextSubscript(MySpellingRichTextBoxPrintControl)
    End Sub

    Private Sub MenuItemUndoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemUndo.Click
        If MySpellingRichTextBoxPrintControl.CanUndo Then
            MySpellingRichTextBoxPrintControl.Undo()
        End If
    End Sub

    Private Sub MenuItemRedoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRedo.Click
        If MySpellingRichTextBoxPrintControl.CanRedo Then
            MySpellingRichTextBoxPrintControl.Redo()
        End If
    End Sub


    'File Menu
    Private Sub MenuItemPreviewClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPreview.Click
        Using PrintPreviewDialog1 As New PrintPreviewDialog
            ' Preview renders through the same PrintDocument1 events as printing, so BeginPrint
            ' resets the character index for each preview as well.
            PrintPreviewDialog1.Document = PrintDocument1
            PrintPreviewDialog1.ShowDialog()
        End Using
    End Sub

    Private Sub MenuItemPrintClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPrint.Click
        Using PrintDialog1 As New PrintDialog
            PrintDialog1.Document = PrintDocument1
            ' Printing starts only on OK. PrintDocument1 is shared with preview and page setup, so
            ' the printer chosen here carries over to them.
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                PrintDocument1.Print()
            End If

        End Using

    End Sub

    Private Sub MenuItemPageSetupClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPageSetup.Click
        ' The page settings are stored on PrintDocument1, so later previews and prints use them.
        PageSetupDialog1.Document = PrintDocument1
        PageSetupDialog1.ShowDialog()

    End Sub

    'Tools Menu
    Private Sub MenuItemCheckSpellingClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCheckSpelling.Click
        'Set the Language and Dictionary properties from the as-you-type checker
        RapidSpellDialog1.LanguageParser = RapidSpellAsYouType1.LanguageParser
        ' Copies the as-you-type checker's parser and dictionary, so the dialog checks against the
        ' dictionary chosen in LoadDictionary.
        RapidSpellDialog1.DictFilePath = RapidSpellAsYouType1.DictFilePath
        'Use the user dictionary file if present
        Dim userDictPath As String = FolderFileUtilities.AcquireApplicationDataFolder() & "\user.dict"
        ' The user dictionary is optional. If the file is missing from the application data
        ' folder, the dialog runs without one.
        If System.IO.File.Exists(userDictPath) Then
            RapidSpellDialog1.UserDictionaryFile = userDictPath
        End If
        ' When the dialog finishes, RapidSpellDialog1SpellCheckFinished rechecks the text so the
        ' as-you-type highlights catch up with any corrections.
        RapidSpellDialog1.Check()

    End Sub

    Sub rapidSpellDialog1_CreateDialogView(ByVal sender As Object, ByVal e As Keyoti.RapidSpell.Event.CreateDialogViewEventArgs) Handles RapidSpellDialog1.CreateDialogView

        ' Each time the dialog builds its view, the default view is replaced with CustomGUIView.
        e.NewView = New CustomGUIView

    End Sub

    Private Sub MenuItemAutoCheckSpellingClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAutoCheckSpelling.Click

        ' Copies the item's current check state to the as-you-type checker and persists it, so the
        ' next load restores the same menu state.
        RapidSpellAsYouType1.CheckAsYouType = Me.MenuItemAutoCheckSpelling.Checked
        MySettings.AppSettings.TextEditorAutoSpell = Me.MenuItemAutoCheckSpelling.Checked

    End Sub

    Private Sub MenuItemSpellingDictionaryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSpellingDictionary.Click
        Using DictTypeEditDlg As New FormDictionarySelect

            Dim DictTypeResult As DialogResult = DictTypeEditDlg.ShowDialog()
            If DictTypeResult = Windows.Forms.DialogResult.OK Then
                ' The dictionary changes only on OK. LoadDictionary then rechecks the whole text
                ' against it.
                LoadDictionary(DictTypeEditDlg.DictionaryName)
            End If
        End Using
    End Sub

    Private Sub MenuItemThesaurusClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemThesaurus.Click, ToolStripButtonThesaurus.Click
        Using frmThes As New FormThesaurus
            ' The thesaurus opens as a modal window and is disposed when it closes.
            frmThes.ShowDialog()
        End Using
    End Sub


    Private Sub ToolStripSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSave.Click
        Save()
    End Sub
    Private Sub ToolStripOpenClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripOpen.Click
        ' Toolbar buttons reuse the menu handlers, so they run the same unsaved-changes checks and
        ' zoom limits.
        MenuItemOpenClick(Me, e)
    End Sub

    Private Sub ToolStripNewDocumentClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripNewDocument.Click
        MenuItemNewClick(Me, e)
    End Sub

    Private Sub ToolStripCutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripCut.Click
        MenuItemCutClick(Me, e)
    End Sub

    Private Sub ToolStripCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripCopy.Click
        MenuItemCopyClick(Me, e)
    End Sub

    Private Sub ToolStripPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripPaste.Click
        MenuItemPasteClick(Me, e)

    End Sub
    Private Sub ToolStripBoldClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripBold.Click
        SelectedTextBold(MySpellingRichTextBoxPrintControl)
    End Sub
    Private Sub ToolStripItalicClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripItalic.Click
        SelectedTextItalic(MySpellingRichTextBoxPrintControl)
    End Sub
    Private Sub ToolStripUnderlineClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripUnderline.Click
        SelectedTextUnderline(MySpellingRichTextBoxPrintControl)
    End Sub
    Private Sub ToolStripSuperscriptClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSuperscript.Click
        SelectedTextSuperscript(MySpellingRichTextBoxPrintControl)
    End Sub

    Private Sub ToolStripSubscriptClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSubscript.Click
        SelectedTextSubscript(MySpellingRichTextBoxPrintControl)
    End Sub

    Private Sub ToolStripClearFormattingClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripClearFormatting.Click
        ClearFormatting(MySpellingRichTextBoxPrintControl)
    End Sub

    Private Sub ToolStripFontClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripFont.Click
        MenuItemSelectFontClick(Me, e)
    End Sub

    Private Sub ToolStripZoomOutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripZoomOut.Click
        MenuItemZoomOutClick(Me, e)
    End Sub
    Private Sub ToolStripZoomInClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripZoomIn.Click
        MenuItemZoomInClick(Me, e)
    End Sub

    Private Sub ToolStripSpellCheckClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSpellCheck.Click
        MenuItemCheckSpellingClick(Me, e)
    End Sub
#End Region

#Region "Formatting Procedures"
    ''' <summary>
    ''' Toggles bold on the selection. With a single font in the selection, the whole range flips
    ''' together. When SelectionFont is Nothing because the fonts are mixed, each character is
    ''' selected in turn and flipped on its own. For example, "ab" with only "a" bold becomes "a"
    ''' regular and "b" bold. The original selection is restored afterwards.
    ''' </summary>
    Private Shared Sub SelectedTextBold(ByVal richTextBox As RichTextBox)

        ' We need a temporary variable
        Dim selectedFontStyle As FontStyle
        Dim selectedFont As Font = richTextBox.SelectionFont
        If selectedFont IsNot Nothing Then
            selectedFontStyle = richTextBox.SelectionFont.Style
            If selectedFont.Bold Then
                selectedFontStyle = selectedFontStyle And Not FontStyle.Bold
            Else
                selectedFontStyle = selectedFontStyle Or FontStyle.Bold
            End If
            ' The Font constructor throws ArgumentException when the family cannot take the
            ' requested style. The selection then keeps its current font.
            Try
                richTextBox.SelectionFont = New Font(selectedFont.FontFamily, selectedFont.Size, selectedFontStyle)
            Catch ex As System.ArgumentException
            End Try
        Else
            ' Remember the selection, because the loop below moves it one character at a time.
            Dim curPos As Integer = richTextBox.SelectionStart
            Dim len As Integer = richTextBox.SelectionLength
            For i As Integer = curPos To (curPos + len) - 1
                richTextBox.SelectionStart = i
                richTextBox.SelectionLength = 1

                selectedFont = richTextBox.SelectionFont
                selectedFontStyle = richTextBox.SelectionFont.Style
                If selectedFont.Bold Then
                    selectedFontStyle = selectedFontStyle And Not FontStyle.Bold
                Else
                    selectedFontStyle = selectedFontStyle Or FontStyle.Bold
                End If
                Try
                    richTextBox.SelectionFont = New Font(selectedFont.FontFamily, selectedFont.Size, selectedFontStyle)
                Catch ex As System.ArgumentException
                End Try
            Next
            ' Restore the user's selection after the per-character pass.
            richTextBox.SelectionStart = curPos
            richTextBox.SelectionLength = len
        End If


    End Sub

    ''' <summary>
    ''' Same toggling scheme as SelectedTextBold, applied to the italic flag, including the
    ''' per-character pass for mixed selections.
    ''' </summary>
    Private Shared Sub SelectedTextItalic(ByVal richTextBox As RichTextBox)
        ' We need a temporary variable
        Dim selectedFontStyle As FontStyle
        Dim selectedFont As Font = richTextBox.SelectionFont
        If selectedFont IsNot Nothing Then
            selectedFontStyle = richTextBox.SelectionFont.Style
            If selectedFont.Italic Then
                selectedFontStyle = selectedFontStyle And Not FontStyle.Italic
            Else
                selectedFontStyle = selectedFontStyle Or FontStyle.Italic
            End If
            Try
                richTextBox.SelectionFont = New Font(selectedFont.FontFamily, selectedFont.Size, selectedFontStyle)
            Catch ex As System.ArgumentException
            End Try
        Else
            Dim curPos As Integer = richTextBox.SelectionStart
            Dim len As Integer = richTextBox.SelectionLength
            For i As Integer = curPos To (curPos + len) - 1
                richTextBox.SelectionStart = i
                richTextBox.SelectionLength = 1

                selectedFont = richTextBox.SelectionFont
                selectedFontStyle = richTextBox.SelectionFont.Style
                If selectedFont.Italic Then
                    selectedFontStyle = selectedFontStyle And Not FontStyle.Italic
                Else
                    selectedFontStyle = selectedFontStyle Or FontStyle.Italic
                End If
                Try
                    richTextBox.SelectionFont = New Font(selectedFont.FontFamily, selectedFont.Size, selectedFontStyle)
                Catch ex As System.ArgumentException
                End Try
            Next
            richTextBox.SelectionStart = curPos
            richTextBox.SelectionLength = len
        End If
    End Sub

    ''' <summary>
    ''' Same toggling scheme for underline. Here each character's step also catches
    ''' NullReferenceException, so a character whose font cannot be read is left alone and the loop
    ''' moves on.
    ''' </summary>
    Private Shared Sub SelectedTextUnderline(ByVal richTextBox As RichTextBox)
        ' We need a temporary variable
        Dim selectedFontStyle As FontStyle
        Dim selectedFont As Font = richTextBox.SelectionFont
        If selectedFont IsNot Nothing Then
            selectedFontStyle = richTextBox.SelectionFont.Style
            If selectedFont.Underline Then
                selectedFontStyle = selectedFontStyle And Not FontStyle.Underline
            Else
                selectedFontStyle = selectedFontStyle Or FontStyle.Underline
            End If
            Try
                richTextBox.SelectionFont = New Font(selectedFont.FontFamily, selectedFont.Size, selectedFontStyle)
            Catch ex As System.ArgumentException
            End Try
        Else
            Dim curPos As Integer = richTextBox.SelectionStart
            Dim len As Integer = richTextBox.SelectionLength
            For i As Integer = curPos To (curPos + len) - 1
                Try
                    richTextBox.SelectionStart = i
                    richTextBox.SelectionLength = 1

                    selectedFont = richTextBox.SelectionFont
                    selectedFontStyle = richTextBox.SelectionFont.Style
                    If selectedFont.Underline Then
                        selectedFontStyle = selectedFontStyle And Not FontStyle.Underline
                    Else
                        selectedFontStyle = selectedFontStyle Or FontStyle.Underline
                    End If
                    Try
                        richTextBox.SelectionFont = New Font(selectedFont.FontFamily, selectedFont.Size, selectedFontStyle)
                    Catch ex As System.ArgumentException
                    End Try
                Catch ex As NullReferenceException
                End Try
            Next
            richTextBox.SelectionStart = curPos
            richTextBox.SelectionLength = len
        End If
    End Sub

    ''' <summary>
    ''' Toggles superscript by pairing a size change with a baseline offset. A mixed-font selection
    ''' is handled one character at a time, as in the bold toggle, and the selection is restored
    ''' afterwards.
    ''' </summary>
    Private Shared Sub SelectedTextSuperscript(ByVal richTextBox As RichTextBox)
        Dim selectedFontStyle As FontStyle
        Dim selectedOffset As Integer
        Dim selectedFontSize As Single

        Dim selectedFont As Font = richTextBox.SelectionFont

        If selectedFont IsNot Nothing Then
            selectedFontStyle = richTextBox.SelectionFont.Style

            ' A zero offset means normal text: the size shrinks to two thirds and the baseline
            ' rises by 45 percent of the old size. A 12-point font becomes 8 points raised by
            ' CInt(5.4) = 5. A 10-point font becomes 6.67 points raised by CInt(4.5) = 4, because
            ' CInt rounds halves to even.
            If richTextBox.SelectionCharOffset = 0 Then
                selectedFontSize = (CSng(selectedFont.Size) / 3.0F) * 2.0F
                selectedOffset = CInt(selectedFont.Size * 0.45)
            Else
                ' Any non-zero offset, raised or lowered, is undone: the size grows by three
                ' halves, so 8 returns to 12, and the offset goes back to 0.
                selectedFontSize = (CSng(selectedFont.Size) / 2.0F) * 3.0F
                selectedOffset = 0
            End If

            Try
                richTextBox.SelectionFont = New Font(selectedFont.FontFamily, selectedFontSize, selectedFontStyle)
            Catch ex As System.ArgumentException
            End Try
            ' The offset is set even when the font could not be replaced.
            richTextBox.SelectionCharOffset = selectedOffset

        Else
            Dim curPos As Integer = richTextBox.SelectionStart
            Dim len As Integer = richTextBox.SelectionLength
            For i As Integer = curPos To (curPos + len) - 1
                richTextBox.SelectionStart = i
                richTextBox.SelectionLength = 1

                selectedFont = richTextBox.SelectionFont

                selectedFontStyle = richTextBox.SelectionFont.Style
                ' Each character is judged by its own offset, so a range mixing normal and raised
                ' text is inverted character by character.
                If richTextBox.SelectionCharOffset = 0 Then
                    selectedFontSize = (CSng(selectedFont.Size) / 3.0F) * 2.0F
                    selectedOffset = CInt(selectedFont.Size * 0.45)
                Else
                    selectedFontSize = (CSng(selectedFont.Size) / 2.0F) * 3.0F
                    selectedOffset = 0
                End If

                Try
                    richTextBox.SelectionFont = New Font(selectedFont.FontFamily, selectedFontSize, selectedFontStyle)
                Catch ex As System.ArgumentException
                End Try
                richTextBox.SelectionCharOffset = selectedOffset
            Next
            richTextBox.SelectionStart = curPos
            richTextBox.SelectionLength = len
        End If

    End Sub
    ''' <summary>
    ''' Toggles subscript with the same size scheme as SelectedTextSuperscript, but it lowers the
    ''' baseline. A mixed-font selection is again handled one character at a time, and the selection
    ''' is restored afterwards.
    ''' </summary>
    Private Shared Sub SelectedTextSubscript(ByVal richTextBox As RichTextBox)

        Dim selectedFontStyle As FontStyle
        Dim selectedOffset As Integer
        Dim selectedFontSize As Single

        Dim selectedFont As Font = richTextBox.SelectionFont
        If selectedFont IsNot Nothing Then
            selectedFontStyle = richTextBox.SelectionFont.Style

            ' Normal text shrinks to two thirds and is lowered by a quarter of the old size: 12
            ' points become 8, lowered by CInt(3) = 3. Any non-zero offset takes the else branch,
            ' so applying subscript to superscript text returns it to normal rather than lowering
            ' it.
            If richTextBox.SelectionCharOffset = 0 Then
                selectedFontSize = (CSng(selectedFont.Size) / 3.0F) * 2.0F
                selectedOffset = -CInt(selectedFont.Size * 0.25)
            Else
                selectedFontSize = (CSng(selectedFont.Size) / 2.0F) * 3.0F
                selectedOffset = 0
            End If

            Try
                richTextBox.SelectionFont = New Font(selectedFont.FontFamily, selectedFontSize, selectedFontStyle)
            Catch ex As System.ArgumentException
            End Try
            richTextBox.SelectionCharOffset = selectedOffset
        Else
            Dim curPos As Integer = richTextBox.SelectionStart
            Dim len As Integer = richTextBox.SelectionLength
            For i As Integer = curPos To (curPos + len) - 1
                richTextBox.SelectionStart = i
                richTextBox.SelectionLength = 1

                selectedFont = richTextBox.SelectionFont

                selectedFontStyle = richTextBox.SelectionFont.Style
                If richTextBox.SelectionCharOffset = 0 Then
                    selectedFontSize = (CSng(selectedFont.Size) / 3.0F) * 2.0F
                    selectedOffset = -CInt(selectedFont.Size * 0.25)
                Else
                    selectedFontSize = (CSng(selectedFont.Size) / 2.0F) * 3.0F
                    selectedOffset = 0
                End If

                Try
                    richTextBox.SelectionFont = New Font(selectedFont.FontFamily, selectedFontSize, selectedFontStyle)
                Catch ex As System.ArgumentException
                End Try
                richTextBox.SelectionCharOffset = selectedOffset
            Next
            richTextBox.SelectionStart = curPos
            richTextBox.SelectionLength = len
        End If
    End Sub

    ''' <summary>
    ''' Resets the selection to the control's base font in regular style, removes any raise or
    ''' lowering and makes the text black. It never reads SelectionFont, so mixed selections need no
    ''' per-character pass.
    ''' </summary>
    Private Shared Sub ClearFormatting(ByVal richTextBox As RichTextBox)

        Dim selectedFont As Font = richTextBox.Font
        Dim selectedFontStyle As FontStyle = FontStyle.Regular
        Try
            richTextBox.SelectionFont = New Font(selectedFont.FontFamily, selectedFont.Size, selectedFontStyle)
        Catch ex As System.ArgumentException
        End Try
        richTextBox.SelectionCharOffset = 0
        richTextBox.SelectionColor = Color.Black
    End Sub

#End Region

#Region "Print Document Procedures"
    ''' <summary>
    ''' Each print or preview run starts again at the first character.
    ''' </summary>
    Private Sub PrintDocument1BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        m_CheckPrint = 0
    End Sub

    Private Sub PrintDocument1PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Print is given the start index, the text length as the end, and the page event
        ' arguments. Its return value is taken as the index of the next unprinted character. With
        ' 5000 characters and a first page ending at 2100, the result 2100 is below 5000, so
        ' another page is requested.
        m_CheckPrint = MySpellingRichTextBoxPrintControl.Print(m_CheckPrint, MySpellingRichTextBoxPrintControl.TextLength, e)

        If m_CheckPrint < MySpellingRichTextBoxPrintControl.TextLength Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If

    End Sub
#End Region

#Region "Open and Save File Procedures"

    ''' <summary>
    ''' Configures and shows the open dialog, starting in the last folder opened with the rich text
    ''' filter selected, and passes the chosen path to OpenFile. Cancelling or an empty name returns
    ''' without touching the document.
    ''' </summary>
    Private Sub OpenFileDialog()
        Me.OpenFileDialog1.Title = "Open"
        Me.OpenFileDialog1.DefaultExt = "rtf"
        OpenFileDialog1.InitialDirectory = m_CurrentOpenFolder
        OpenFileDialog1.Filter = "Rich Text Files|*.rtf|Text Files|*.txt|All Files|*.*"
        OpenFileDialog1.FilterIndex = 1
        ' Clears any name left over from the previous use of the shared dialog.
        OpenFileDialog1.FileName = String.Empty

        Dim result As DialogResult = OpenFileDialog1.ShowDialog()

        If result <> DialogResult.OK Then
            Return
        End If

        If OpenFileDialog1.FileName = String.Empty Then
            Return
        End If

        OpenFile(OpenFileDialog1.FileName)

    End Sub

    ''' <summary>
    ''' Loads a file according to its extension, compared case-insensitively: .rtf as rich text,
    ''' anything else as plain text. On success it updates the path, open folder, title and Modified
    ''' flag. If a stream helper returns Nothing, it returns early and leaves all of these
    ''' unchanged. It does not check for unsaved changes itself; callers do that first.
    ''' </summary>
    Public Sub OpenFile(ByVal filePath As String)

        Dim sExtension As String = IO.Path.GetExtension(filePath)
        sExtension = sExtension.ToUpperInvariant()

        Select Case sExtension
            Case ".RTF"
                Dim inStream As IO.FileStream = Nothing
                Try
                    inStream = FolderFileUtilities.OpenFileStreamReadOnly(filePath, False)
                    If inStream Is Nothing Then
                        Return
                    End If
                    MySpellingRichTextBoxPrintControl.LoadFile(inStream, RichTextBoxStreamType.RichText)
                    ' Loaded RTF is rewritten through RemoveRtfObjects, the same filtering applied
                    ' after a paste.
                    MySpellingRichTextBoxPrintControl.Rtf = RichTextUtilities.RemoveRtfObjects(MySpellingRichTextBoxPrintControl.Rtf)
                Finally
                    If inStream IsNot Nothing Then
                        ' Closing happens in Finally, so the file is released even if loading
                        ' throws.
                        inStream.Close()
                        inStream.Dispose()
                    End If
                End Try
            Case Else
                Dim myStream As IO.StreamReader = Nothing
                Try
                    myStream = FolderFileUtilities.OpenStreamReader(filePath, False)
                    If myStream Is Nothing Then
                        Return
                    End If
                    MySpellingRichTextBoxPrintControl.Text = myStream.ReadToEnd
                    ' Put the caret at the start of the plain text.
                    MySpellingRichTextBoxPrintControl.SelectionStart = 0
                    MySpellingRichTextBoxPrintControl.SelectionLength = 0
                Finally
                    If myStream IsNot Nothing Then
                        myStream.Close()
                        myStream.Dispose()
                    End If
                End Try
        End Select

        Me.CurrentFilePath = filePath
        m_CurrentOpenFolder = IO.Path.GetDirectoryName(filePath)
        ' Loading changes the text, so Modified is cleared afterwards. Without this, a freshly
        ' opened file would prompt to save at once.
        Me.MySpellingRichTextBoxPrintControl.Modified = False
        Me.Text = "Text Editor: " & IO.Path.GetFileName(Me.CurrentFilePath)

    End Sub

    ''' <summary>
    ''' Writes the document in place and returns True on success. Only .rtf paths are written here.
    ''' An empty path or any other extension, such as .txt, goes through SaveAs, so a plain-text
    ''' save always passes the formatting warning. The Boolean result lets OkToClear and OkToClose
    ''' stop when nothing was saved.
    ''' </summary>
    Private Function Save() As Boolean

        If Me.CurrentFilePath = String.Empty Then
            Return SaveAs()
        End If

        Dim sExtension As String = String.Empty

        ' GetExtension throws ArgumentException for paths containing invalid characters. The user
        ' is warned and nothing is written.
        Try
            sExtension = IO.Path.GetExtension(Me.CurrentFilePath)
            sExtension = sExtension.ToUpperInvariant()
        Catch ex As ArgumentException
            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
            Return False
        End Try

        ' The extension was upper-cased above, so ".rtf" and ".Rtf" both match.
        Select Case sExtension
            Case ".RTF"
                Dim outStream As IO.FileStream = Nothing
                Try
                    outStream = FolderFileUtilities.OpenFileStreamWrite(CurrentFilePath, False)
                    If outStream Is Nothing Then
                        Return False
                    End If
                    MySpellingRichTextBoxPrintControl.SaveFile(outStream, RichTextBoxStreamType.RichText)
                Finally
                    If outStream IsNot Nothing Then
                        outStream.Close()
                        outStream.Dispose()
                    End If
                End Try
            Case Else
                Return SaveAs()
        End Select

        Me.Text = "Text Editor: " & IO.Path.GetFileName(Me.CurrentFilePath)
        ' Modified is cleared only after a successful write, so a failed save keeps the
        ' unsaved-changes prompt active.
        MySpellingRichTextBoxPrintControl.Modified = False
        Return True

    End Function

    ''' <summary>
    ''' Asks for a file name and writes the document as RTF or, after confirmation, as plain text.
    ''' On success it adopts the new name as CurrentFilePath and returns True. The dialog is preset
    ''' from the current path: with no path it offers "Document" with the RTF filter, and an
    ''' existing .txt path preselects the text filter.
    ''' </summary>
    Private Function SaveAs() As Boolean

        Dim sExtension As String = String.Empty

        SaveFileDialog1.Title = "Save As"
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.InitialDirectory = m_CurrentSaveFolder
        SaveFileDialog1.Filter = "Rich Text Format (*.rtf)|*.rtf|Text Document (*.txt)|*.txt"

        If CurrentFilePath.Trim() = String.Empty Then
            SaveFileDialog1.DefaultExt = "rtf"
            SaveFileDialog1.FilterIndex = 1
            SaveFileDialog1.FileName = "Document"
        Else

            SaveFileDialog1.FileName = IO.Path.GetFileName(CurrentFilePath)

            Try
                sExtension = IO.Path.GetExtension(CurrentFilePath)
            Catch ex As ArgumentException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
                Return False
            End Try

            ' Other extensions leave the dialog's previous filter and default extension in place.
            Select Case sExtension.ToUpperInvariant()
                Case ".RTF"
                    SaveFileDialog1.DefaultExt = "rtf"
                    SaveFileDialog1.FilterIndex = 1
                Case ".TXT"
                    SaveFileDialog1.DefaultExt = "txt"
                    SaveFileDialog1.FilterIndex = 2
            End Select
        End If

        Dim result As DialogResult = SaveFileDialog1.ShowDialog()

        ' Only Cancel ends the method here; an empty file name is checked next.
        If result = DialogResult.Cancel Then
            Return False
        End If

        If SaveFileDialog1.FileName = String.Empty Then
            Return False
        End If

        Try
            ' The extension of the name finally chosen decides the format, not the filter index.
            sExtension = IO.Path.GetExtension(SaveFileDialog1.FileName)
        Catch ex As ArgumentException
            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
            Return False
        End Try

        Select Case sExtension.ToUpperInvariant()
            Case ".RTF"
                Dim outStream As IO.FileStream = Nothing
                Try
                    outStream = FolderFileUtilities.OpenFileStreamWrite(SaveFileDialog1.FileName, False)
                    If outStream Is Nothing Then
                        Return False
                    End If
                    Try
                        MySpellingRichTextBoxPrintControl.SaveFile(outStream, RichTextBoxStreamType.RichText)
                    Catch ex As ArgumentNullException
                        Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
                        Return False
                    Catch ex As ArgumentException
                        Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
                        Return False
                    End Try
                Finally
                    If outStream IsNot Nothing Then
                        outStream.Close()
                        outStream.Dispose()
                    End If
                End Try
            Case ".TXT"
                ' Plain text drops all formatting, so the user must confirm before anything is
                ' written.
                Dim answer As DialogResult = Utilities.ShowYesNoMessage("You are about to save the document in a Text-Only format, which will remove all formatting. Are you sure you want to do this?")
                If answer = Windows.Forms.DialogResult.Yes Then
                    Dim outStream As IO.FileStream = Nothing
                    Try
                        outStream = FolderFileUtilities.OpenFileStreamWrite(SaveFileDialog1.FileName, False)
                        If outStream Is Nothing Then
                            Return False
                        End If
                        Try
                            MySpellingRichTextBoxPrintControl.SaveFile(outStream, RichTextBoxStreamType.PlainText)
                        Catch ex As ArgumentNullException
                            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
                            Return False
                        Catch ex As ArgumentException
                            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
                            Return False
                        End Try
                    Finally
                        If outStream IsNot Nothing Then
                            outStream.Close()
                            outStream.Dispose()
                        End If
                    End Try
                Else
                    ' Answering No reopens the dialog so another name or format can be chosen, and
                    ' that call's result is returned.
                    Return SaveAs()
                End If
            Case Else
                ' Any other extension is rejected with a warning and nothing is written.
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved)
                Return False
        End Select

        ' The remembered path and save folder change only after a successful write.
        CurrentFilePath = SaveFileDialog1.FileName
        m_CurrentSaveFolder = IO.Path.GetDirectoryName(SaveFileDialog1.FileName)
        Me.MySpellingRichTextBoxPrintControl.Modified = False
        Me.Text = "Text Editor: " & IO.Path.GetFileName(Me.CurrentFilePath)
        Return True

    End Function
#End Region

#Region "Closing Methods"

    ''' <summary>
    ''' Lets the form close only when OkToClose reports OK. Only then are the window bounds stored
    ''' for the next RichTextEditorLoad.
    ''' </summary>
    Private Sub FormRichTextEditorFormClosing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.FormClosing

        If OkToClose() = DialogResult.OK Then
            e.Cancel = False
            MySettings.AppSettings.RichTextEditorLocationSize.Height = Me.Height
            MySettings.AppSettings.RichTextEditorLocationSize.Width = Me.Width
            MySettings.AppSettings.RichTextEditorLocationSize.Left = Me.Left
            MySettings.AppSettings.RichTextEditorLocationSize.Top = Me.Top
        Else
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Returns OK when nothing has changed, when the user declines to save, or when a requested
    ''' save succeeds. Returns Cancel when the user cancels or the save fails, which keeps the form
    ''' open.
    ''' </summary>
    Private Function OkToClose() As DialogResult

        ' This procedure will always return OK, unless the document has been modified
        ' and the user selects cancel in the MessageBox that will appear
        If Not MySpellingRichTextBoxPrintControl.Modified Then
            Return DialogResult.OK
        End If

        ' Ask user if it is ok to close the file
        Select Case Utilities.ShowYesNoCancelMessage(My.Resources.MessageSaveChangesToCurrentTextDocument)
            Case DialogResult.Yes          ' User wants to save changes
                ' Save may open the Save As dialog; cancelling it makes Save return False, which
                ' cancels the close.
                If Save() Then
                    Return DialogResult.OK
                Else
                    Return DialogResult.Cancel
                End If
            Case DialogResult.No           ' User does not want to save changes
                Return DialogResult.OK
            Case DialogResult.Cancel       ' User does not care
                Return DialogResult.Cancel
        End Select
    End Function

    ''' <summary>
    ''' Boolean twin of OkToClose, used before New and Open replace the text. It prompts with the
    ''' document message rather than the text-document message.
    ''' </summary>
    Private Function OkToClear() As Boolean

        ' This procedure will always return true, unless the document has been modified
        ' and the user selects cancel in the MessageBox that will appear
        If Not MySpellingRichTextBoxPrintControl.Modified Then
            Return True
        End If

        ' Ask user if it is ok to close the file
        Select Case Utilities.ShowYesNoCancelMessage(My.Resources.MessageSaveChangesToCurrentDocument)
            Case DialogResult.Yes          ' User wants to save changes
                ' A failed or cancelled save returns False, so the caller keeps the current text.
                If Save() Then
                    Return True
                Else
                    Return False
                End If
            Case DialogResult.No           ' User does not want to save changes
                Return True
            Case DialogResult.Cancel       ' User does not care
                Return False
        End Select
    End Function

#End Region

#Region "Utility Properties and Procedures"

    ''' <summary>
    ''' Switches the as-you-type checker to the named dictionary. It clears the existing highlights,
    ''' then sets the dictionary file and language parser derived from the name. It attaches the
    ''' user dictionary if that file exists, then rechecks all the text so the highlights match. The
    ''' name is persisted last, so the next load reopens the same dictionary.
    ''' </summary>
    Private Sub LoadDictionary(ByVal dictionaryName As String)
        Dim userDictPath As String = String.Empty


        ' The old highlights were computed with the previous dictionary, so they are removed
        ' before the switch.
        RapidSpellAsYouType1.ClearAllHighlights()
        RapidSpellAsYouType1.DictFilePath = Utilities.GetSpellingDictionaryFilePath(dictionaryName)


        RapidSpellAsYouType1.LanguageParser = Utilities.GetSpellingLanguageType(dictionaryName)

        'Use the user dictionary file if present
        userDictPath = FolderFileUtilities.AcquireApplicationDataFolder() & "\user.dict"
        If System.IO.File.Exists(userDictPath) Then
            RapidSpellAsYouType1.UserDictionaryFile = userDictPath
        End If

        RapidSpellAsYouType1.ForceCheckAll()
        MySettings.AppSettings.SpellingDictionaryName = dictionaryName

    End Sub

    ''' <summary>
    ''' Rebuilds the changing part of the context menu each time it opens. The synonyms submenu is
    ''' refilled from Thesaurus1, or shows a disabled "No suggestions" entry. Items past the first
    ''' six are removed. An "Auto Correct" submenu is then added when the checker offers
    ''' suggestions, followed by a "Spelling..." item.
    ''' </summary>
    Private Sub ContextMenuStrip1Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening


        Dim thesSuggestions As System.Windows.Forms.ToolStripItem() = Nothing
        Try
            ' ArgumentOutOfRangeException is treated the same as having no suggestions.
            thesSuggestions = Thesaurus1.GetSuggestionToolStripItems()
        Catch ex As System.ArgumentOutOfRangeException
            thesSuggestions = Nothing
        End Try

        'Remove Suggestions old one if present                   
        ContextMenuStripSynonyms.DropDownItems.Clear()

        If thesSuggestions Is Nothing Then
            Dim thesNoSuggestions As New System.Windows.Forms.ToolStripMenuItem("No suggestions")
            thesNoSuggestions.Enabled = False
            ContextMenuStripSynonyms.DropDownItems.Add(thesNoSuggestions)
        Else
            ContextMenuStripSynonyms.DropDownItems.AddRange(thesSuggestions)
            ContextMenuStripSynonyms.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)
            ContextMenuStripSynonyms.DropDownItems.Add("&Thesaurus...", Nothing, AddressOf ContextMenuThesaurusClick)
        End If

        ' The first six items are fixed. Anything from index 6 on was added by an earlier opening
        ' and is removed so items do not pile up. Each RemoveAt(6) shifts the next item down until
        ' only six remain.
        If ContextMenuStrip1.Items.Count > 6 Then
            While ContextMenuStrip1.Items.Count > 6
                'Remove the items added when the menu was last opened
                ContextMenuStrip1.Items.RemoveAt(6)
            End While
        End If

        Dim aytSuggestions As ToolStripItem() = Nothing
        Try
            ' An exception here means there is nothing to suggest, so no "Auto Correct" submenu is
            ' added.
            aytSuggestions = RapidSpellAsYouType1.GetSuggestionsToolStripItems()
        Catch ex As ArgumentOutOfRangeException
            aytSuggestions = Nothing            'Don't show AYT suggestions if none wrong
        End Try

        If aytSuggestions IsNot Nothing Then

            Dim spellSuggestions As New ToolStripMenuItem("Auto Correct")
            ContextMenuStrip1.Items.Add(spellSuggestions)

            spellSuggestions.DropDownItems.AddRange(aytSuggestions)
        End If


        ' Added on every opening; the cleanup above removes it before the next opening adds it
        ' again.
        Dim spellItem As New System.Windows.Forms.ToolStripMenuItem("&Spelling...", Nothing, AddressOf ContextMenuSpellingClick)
        spellItem.Image = My.Resources.Spell_Check16
        ContextMenuStrip1.Items.Add(spellItem)

    End Sub

    Private Sub ContextMenuThesaurusClick(ByVal sender As Object, ByVal e As EventArgs)
        MenuItemThesaurusClick(Me, e)
    End Sub

    Private Sub ContextMenuSpellingClick(ByVal sender As Object, ByVal e As EventArgs)
        MenuItemCheckSpellingClick(Me, e)
    End Sub

    Private Sub ContextMenuStripCutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripCut.Click
        MenuItemCutClick(Me, e)
    End Sub

    Private Sub ContextMenuStripCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripCopy.Click
        MenuItemCopyClick(Me, e)
    End Sub

    Private Sub ContextMenuStripPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripPaste.Click
        MenuItemPasteClick(Me, e)
    End Sub

    Private Sub ContextMenuStripPasteUnformattedClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuStripPasteUnformatted.Click
        MenuItemPasteNonFormattedClick(Me, e)
    End Sub

    Private Sub RapidSpellDialog1SpellCheckFinished(ByVal sender As Object, ByVal e As Keyoti.RapidSpell.Event.SpellCheckEventArgs) Handles RapidSpellDialog1.SpellCheckFinished

        ' The dialog may have changed the text or the user dictionary, so the as-you-type checker
        ' rechecks everything to refresh its highlights.
        RapidSpellAsYouType1.ForceCheckAll()

    End Sub

    Private Sub MenuItemHelpContentClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemHelpContent.Click
        ' Opens the Text_Editor.htm topic of the help file, located relative to the application's
        ' startup folder.
        Help.ShowHelp(Me, Application.StartupPath & FormWorkspace.HelpFile, HelpNavigator.Topic, "/Text_Editor.htm")
    End Sub

#End Region

#End Region


End Class
