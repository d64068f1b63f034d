' Lets the user view and change three editor settings: the field delimiter, the magic distiller
' minimum character count, and the editor font. On load the current settings are copied into the
' controls, and the OK handler writes them back. A font picked in the dialog is held in m_MyFont
' and only stored in the settings when OK is clicked.
Imports System.Globalization

Public Class FormEditorOptions

    Private Sub FEditorOptionsLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Only pipe and tab map to a list index; any other stored delimiter leaves the combo box
        ' selection unchanged.
        Select Case MySettings.AppSettings.Delimiter

            Case CType("|", Char)
                Me.ComboBoxDelimiter.SelectedIndex = 0
            Case CType(Chr(9), Char)
                Me.ComboBoxDelimiter.SelectedIndex = 1
        End Select

        ComboBoxMinChars.Text = _
            MySettings.AppSettings.MagicDistillerMinChars.ToString(CultureInfo.CurrentCulture)

        m_MyFont = FontUtilities.AcquireDefaultEditorFont()
        TextBoxFont.Text = m_MyFont.Name
        TextBoxFont.Font = m_MyFont
    End Sub

    Private Sub ButtonOkClick(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonOk.Click

        Dim delim As String = Me.ComboBoxDelimiter.Text
        ' This matches the visible item text, so renaming a combo box item breaks the mapping;
        ' unmatched text leaves Delimiter unchanged.
        Select Case delim
            Case "Pipe |"
                MySettings.AppSettings.Delimiter = CType("|", Char)
            Case "Tab"
                MySettings.AppSettings.Delimiter = CType(Chr(9), Char)
        End Select

        ' CType throws on non-numeric text such as "abc", so the font below is then not saved.
        MySettings.AppSettings.MagicDistillerMinChars = _
            CType(ComboBoxMinChars.Text, Integer)

        MySettings.AppSettings.DefaultEditorFont = m_MyFont

    End Sub
    Private m_MyFont As Font
    Private Sub ButtonHelpClick(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonHelp.Click
        ' The help file path is the startup folder joined directly to HelpFile.
        System.Windows.Forms.Help.ShowHelp(Me, Application.StartupPath + _
            FormWorkspace.HelpFile, _
            HelpNavigator.Topic, _
            "/WLEditor_Options.htm")
    End Sub

    Private Sub ButtonFontClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFont.Click
        Using MyDialog As New FontDialog()
            MyDialog.ShowEffects = False
            MyDialog.ShowColor = False
            MyDialog.ShowApply = False
            MyDialog.FontMustExist = True
            ' Equal minimum and maximum sizes restrict the dialog to 8-point fonts.
            MyDialog.MaxSize = 8
            MyDialog.MinSize = 8
            MyDialog.ShowHelp = False
            MyDialog.Font = m_MyFont
            Dim r As DialogResult = MyDialog.ShowDialog()
            If r = Windows.Forms.DialogResult.OK Then
                m_MyFont = MyDialog.Font
                TextBoxFont.Text = m_MyFont.Name
                TextBoxFont.Font = m_MyFont
            End If
        End Using
    End Sub

End Class
