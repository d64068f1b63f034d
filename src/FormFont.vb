' Lets the user pick an installed font family and style, shows it at 18 points on a sample label,
' and on OK stores it in AppSettings.DefaultFont only when the family supports regular, italic,
' bold and bold italic. Load fills the font list, then the style list, then the sample, while
' m_BlockOnFormLoad keeps the combo-box change handlers from running. After that, changing the
' font rebuilds the style list and recomputes m_IsFullStyleFont. The OK handler and FormClosing
' both read that flag, and FormClosing cancels an OK close for any family that lacks a style.
Imports BugzScoutDotNet
Imports System.Drawing.Text

Public Class FormFont
    ''' <summary>
    ''' True only while Load runs, so the SelectedIndexChanged handlers do not rebuild styles or the
    ''' sample while the combo boxes are being filled.
    ''' </summary>
    Private m_BlockOnFormLoad As Boolean
    ''' <summary>
    ''' Set by GetFontStyles: True only when all four styles are available for the selected family.
    ''' </summary>
    Private m_IsFullStyleFont As Boolean

#Region "Constructor"
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "Properties"
    Private _newFont As Font
    Public Property NewFont() As Font
        Get
            Return _newFont
        End Get
        Set(ByVal Value As Font)
            _newFont = Value
        End Set
    End Property
#End Region

    Private Sub FormFontFormatLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        m_BlockOnFormLoad = True
        Dim initialFont As String = AppSettings.DefaultFont.Name
        Me.GetFontNames(initialFont)
        Me.GetFontStyles(initialFont)
        Me.ShowSample()
        m_BlockOnFormLoad = False

    End Sub

    Private Sub FormFontFormatFormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.FormClosing

        If DialogResult = DialogResult.OK Then
            If m_IsFullStyleFont = False Then
                Utilities.ShowWarningMessage("Font must be a full-style font capable of regular, bold, italic, and bold italic styles.")
                e.Cancel = True
            End If
        End If

    End Sub

    Private Sub GetFontNames(ByVal fontName As String)
        Dim installedFonts As New InstalledFontCollection
        Dim aFontFamily() As FontFamily = installedFonts.Families
        Dim n As Integer
        ' Adds the name of every installed family in the order the collection returns them.
        For n = 0 To CInt(aFontFamily.Length - 1)
            ComboBoxFonts.Items.Add(aFontFamily(n).Name)
        Next
        installedFonts.Dispose()
        ComboBoxFonts.Text = fontName
    End Sub

    Private Sub GetFontStyles(ByVal fontName As String)
        Dim s As Integer
        Dim fontfam As FontFamily
        Dim full As Boolean
        Dim bold As Boolean
        Dim italic As Boolean
        Dim bolditalic As Boolean
        Dim regular As Boolean
        Dim stylefound As Boolean
        ' Captured before the list is cleared, so the previous style can be reselected if the new
        ' family offers it.
        Dim oldstyle As String = ComboBoxStyle.Text
        ' first check to see if the requested font is available for use 
        fontfam = New FontFamily(CType(fontName, String)) '
        ' start with an empty style dropdown list. 
        ComboBoxStyle.Items.Clear() '
        If fontfam.IsStyleAvailable(FontStyle.Regular) Then
            ComboBoxStyle.Items.Add(FontStyle.Regular.ToString())
            regular = True
        End If
        If fontfam.IsStyleAvailable(FontStyle.Italic) Then
            ComboBoxStyle.Items.Add(FontStyle.Italic.ToString())
            italic = True
        End If
        If fontfam.IsStyleAvailable(FontStyle.Bold) Then
            ComboBoxStyle.Items.Add(FontStyle.Bold.ToString())
            bold = True
        End If
        ' Bold italic is listed when the combined bold italic style is available.
        If fontfam.IsStyleAvailable(FontStyle.Bold Or FontStyle.Italic) Then
            ' (Bold Or Italic).ToString() on the flags enum also gives "Bold, Italic", so this
            ' entry compares equal to a saved oldstyle of that combined style.
            ComboBoxStyle.Items.Add(FontStyle.Bold.ToString() & ", " & FontStyle.Italic.ToString())
            bolditalic = True
        End If
        fontfam.Dispose()
        ' Now preserve the current style' if possible 
        For s = 0 To CInt(ComboBoxStyle.Items.Count - 1)
            ' The loop does not stop at a match; setting the same text again on a later match has
            ' no further effect.
            If ComboBoxStyle.Items(s).ToString = oldstyle Then
                ComboBoxStyle.Text = oldstyle
                stylefound = True
            End If
        Next
        ' If the old style does not occur in the new font, use style 0
        If stylefound = False Then ComboBoxStyle.SelectedIndex = 0
        ' For example, a family with Regular, Bold and Italic but no Bold Italic lists three
        ' styles and leaves m_IsFullStyleFont False.
        If regular And bold And italic And bolditalic Then
            m_IsFullStyleFont = True
        Else
            m_IsFullStyleFont = False
        End If
    End Sub

    Private Sub ShowSample()
        Dim newSampleFont As Font
        Dim fontFamilyName As String
        Dim nSize As Single
        Dim fontStyle As FontStyle
        fontStyle = FontUtilities.GetFontStyleFromString(ComboBoxStyle.Text)
        nSize = 18 '(Not a user choosable size (yet?))
        fontFamilyName = ComboBoxFonts.Text
        ' The preview font is the same instance exposed through NewFont, so OK stores exactly what
        ' the sample shows.
        newSampleFont = New Font(fontFamilyName, nSize, fontStyle)
        LabelSampleText.Font = newSampleFont
        Me.NewFont = newSampleFont 'Makes it public
    End Sub

    Private Sub ComboBoxFontsSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxFonts.SelectedIndexChanged
        If Not m_BlockOnFormLoad Then
            GetFontStyles(ComboBoxFonts.Text)
        End If
    End Sub

    Private Sub ComboBoxStyleSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxStyle.SelectedIndexChanged
        If Not m_BlockOnFormLoad Then
            ShowSample()
        End If
    End Sub

    Private Sub ButtonOkClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOk.Click
        ' Checks the full-style flag again, so a font that is not full-style is not written to the
        ' settings here even before FormClosing blocks the close.
        If Not NewFont Is Nothing AndAlso m_IsFullStyleFont Then AppSettings.DefaultFont = NewFont

    End Sub
End Class
