Public Class FormEditorOptions2
    Dim m_MyFont As Font

    Private Sub FEditorOptions2Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Acquire default Font for the editor in the early stage.
        'When the program is first loaded m_MyFont returns default Font or the last user selected font stored in the "MySettings".
        'See also FEditor_OpenForm and FEditor_Init
        m_MyFont = FontUtilities.AcquireDefaultEditorFont()
        TextBoxFont.Text = m_MyFont.Name()
        ' The box shows the font name drawn in that font.
        TextBoxFont.Font = m_MyFont
    End Sub

    ''' <summary>
    ''' Stores m_MyFont, which is still the loaded default if no font was picked. Cancel never
    ''' reaches this, so a picked font is dropped.
    ''' </summary>
    Private Sub ButtonOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        'Update DefaultEditotFont name and size settings of MySettings.
        'See the declared Font name of DefaultEditotFont in MySettings.settings
        'See also FEditor_OpenForm and FEditor_Init
        MySettings.AppSettings.DefaultEditorFont = m_MyFont
    End Sub

    Private Sub ButtonHelpClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Windows.Forms.Help.ShowHelp(Me, Application.StartupPath + FormWorkspace.HelpFile, Windows.Forms.HelpNavigator.Topic, "/WLEditor_Options.htm")
    End Sub

    Private Sub ButtonFontClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFont.Click
        Using DialogFont As New FontDialog
            DialogFont.ShowEffects = False
            DialogFont.ShowColor = False
            DialogFont.ShowApply = False
            DialogFont.FontMustExist = True
            ' Min and max are both 8, so only the 8-point size is offered.
            DialogFont.MaxSize = 8
            DialogFont.MinSize = 8
            DialogFont.ShowHelp = False
            DialogFont.Font = m_MyFont
            Dim myres As Windows.Forms.DialogResult = DialogFont.ShowDialog()
            If myres = Windows.Forms.DialogResult.OK Then
                ' Only OK replaces m_MyFont; cancelling the picker keeps the previous font.
                m_MyFont = DialogFont.Font
                TextBoxFont.Text = m_MyFont.Name()
                TextBoxFont.Font = m_MyFont
            End If
        End Using
    End Sub
End Class
