' Chooses and builds System.Drawing fonts so that stored font settings and requested fonts resolve
' to a family installed on this machine. Most paths first test a family name against
' FontFamily.Families with FontNameExists and IsFontFullStyle. When that fails, they fall back
' along a fixed list of common sans-serif names, then to the generic sans-serif family.
' CheckDefaultFonts applies this to the four default fonts in MySettings.AppSettings.
' GetFontFromString rebuilds a font from a pipe-separated string after GetShortFontString has
' shortened it, and the style helpers pick a style the family reports as available.
Option Strict On
Option Explicit On
Imports System.Drawing

Friend Module FontUtilities
    Public Const ERROR_MESSAGE_FONT_OVERFLOW As String = "Maximum font size is 144 points."
#Region "Default Fonts"
    ''' <summary>
    ''' Repairs the four stored default fonts in turn. Any font whose family is not installed, or
    ''' lacks Regular, Bold, Italic or Bold Italic, is replaced. The interface setting stores only a
    ''' name, so it takes the fallback name. The other three become a new 10-point Regular fallback
    ''' font, which discards their stored size and style.
    ''' </summary>
    Public Sub CheckDefaultFonts()
        '1. check for what dbInterface is out there
        If Not (FontNameExists(MySettings.AppSettings.DefaultInterfaceFontName)) Then
            MySettings.AppSettings.DefaultInterfaceFontName = AcquireFullStyleSansSerifFontName()
        Else
            If Not (IsFontFullStyle(MySettings.AppSettings.DefaultInterfaceFontName)) Then
                MySettings.AppSettings.DefaultInterfaceFontName = AcquireFullStyleSansSerifFontName()
            End If
        End If
        '2 check Definitions font
        If (Not (FontNameExists(MySettings.AppSettings.DefaultFont.Name))) Then
            MySettings.AppSettings.DefaultFont = GetFullStyleSansSerifFont(10)
        Else
            If Not (IsFontFullStyle(MySettings.AppSettings.DefaultFont.Name)) Then
                MySettings.AppSettings.DefaultFont = GetFullStyleSansSerifFont(10)
            End If
        End If
        '3 check Default worksheet
        If (Not (FontNameExists(MySettings.AppSettings.DefaultWorksheetFont.Name))) Then
            MySettings.AppSettings.DefaultWorksheetFont = GetFullStyleSansSerifFont(10)
        Else
            If Not (IsFontFullStyle(MySettings.AppSettings.DefaultWorksheetFont.Name)) Then
                MySettings.AppSettings.DefaultWorksheetFont = GetFullStyleSansSerifFont(10)
            End If
        End If
        '4 check Default Editor font
        If (Not (FontNameExists(MySettings.AppSettings.DefaultEditorFont.Name))) Then
            MySettings.AppSettings.DefaultEditorFont = GetFullStyleSansSerifFont(10)
        Else
            If Not (IsFontFullStyle(MySettings.AppSettings.DefaultEditorFont.Name)) Then
                MySettings.AppSettings.DefaultEditorFont = GetFullStyleSansSerifFont(10)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the requested name, size and style only when the family is installed and full-style.
    ''' Otherwise it returns a Regular fallback at the same size, so the requested style is dropped.
    ''' The same fallback is used when the Font constructor throws ArgumentException, as it does for
    ''' a style the family does not support.
    ''' </summary>
    Public Function GetSafeFont(ByVal name As String, ByVal size As Single, ByVal style As FontStyle) As Font
        Try
            If (FontNameExists(name)) Then
                If IsFontFullStyle(name) Then
                    Return New Font(name, size, style)
                Else
                    Return GetFullStyleSansSerifFont(size)
                End If
            Else
                Return GetFullStyleSansSerifFont(size)
            End If
        Catch ex As ArgumentException
            Return GetFullStyleSansSerifFont(size)
        End Try
    End Function
    ''' <summary>
    ''' Keeps the stored worksheet family and style but uses the caller's size. An ArgumentException
    ''' from the constructor gives a Regular fallback at that size instead.
    ''' </summary>
    Public Function GetDefaultWorksheetFont(ByVal size As Single) As Font
        Try
            Dim fnt As New Font(MySettings.AppSettings.DefaultWorksheetFont.Name, size, MySettings.AppSettings.DefaultWorksheetFont.Style)
            Return fnt
        Catch ex As ArgumentException
            Return GetFullStyleSansSerifFont(size)
        End Try
    End Function
    ''' <summary>
    ''' Works like the worksheet case but always uses 8.25 points, ignoring the size stored in the
    ''' editor font setting.
    ''' </summary>
    Public Function AcquireDefaultEditorFont() As Font
        Try
            Return New Font(MySettings.AppSettings.DefaultEditorFont.Name, 8.25!, MySettings.AppSettings.DefaultEditorFont.Style)
        Catch ex As ArgumentException
            Return GetFullStyleSansSerifFont(8.25!)
        End Try
    End Function
    ''' <summary>
    ''' Returns the first of six common sans-serif names that is installed and full-style; the order
    ''' of the checks is the order of preference. If none qualifies, it calls ShowWarningMessage and
    ''' then takes the first full-style family in FontFamily.Families order. It returns Nothing if
    ''' no family qualifies or an ArgumentException is thrown.
    ''' </summary>
    Public Function AcquireFullStyleSansSerifFontName() As String
        Try
            Dim fontName As String = String.Empty
            Dim e As FontFamily
            fontName = "Arial"
            If FontNameExists(fontName) Then
                If IsFontFullStyle(fontName) Then
                    Return fontName
                End If
            End If
            fontName = "Microsoft Sans Serif"
            If FontNameExists(fontName) Then
                If IsFontFullStyle(fontName) Then
                    Return fontName
                End If
            End If
            fontName = "Verdana"
            If FontNameExists(fontName) Then
                If IsFontFullStyle(fontName) Then
                    Return fontName
                End If
            End If
            fontName = "Tahoma"
            If FontNameExists(fontName) Then
                If IsFontFullStyle(fontName) Then
                    Return fontName
                End If
            End If
            fontName = "Lucida Sans"
            If FontNameExists(fontName) Then
                If IsFontFullStyle(fontName) Then
                    Return fontName
                End If
            End If
            fontName = "Trebuchet MS"
            If FontNameExists(fontName) Then
                If IsFontFullStyle(fontName) Then
                    Return fontName
                End If
            End If
            ShowWarningMessage(My.Resources.MessageNoCommonSansSerifFont)
            For Each e In FontFamily.Families
                If IsFontFullStyle(e.Name) Then
                    Return e.Name
                End If
            Next
            Return Nothing
        Catch ex As ArgumentException
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Uses the same preference list as AcquireFullStyleSansSerifFontName, but without the warning
    ''' or the scan of all families, and builds a Regular font at the given size. If none of the six
    ''' names qualifies, it falls to GetGenericFont, which can return Nothing. Callers of this
    ''' method, and of the methods above that return its result, may therefore receive Nothing.
    ''' </summary>
    Public Function GetFullStyleSansSerifFont(ByVal size As Single) As Font
        Dim fontName As String = "Arial"
        If FontNameExists(fontName) Then
            If IsFontFullStyle(fontName) Then
                Return New Font(fontName, size, FontStyle.Regular)
            End If
        End If
        fontName = "Microsoft Sans Serif"
        If FontNameExists(fontName) Then
            If IsFontFullStyle(fontName) Then
                Return New Font(fontName, size, FontStyle.Regular)
            End If
        End If

        fontName = "Verdana"
        If FontNameExists(fontName) Then
            If IsFontFullStyle(fontName) Then
                Return New Font(fontName, size, FontStyle.Regular)
            End If
        End If
        fontName = "Tahoma"
        If FontNameExists(fontName) Then
            If IsFontFullStyle(fontName) Then
                Return New Font(fontName, size, FontStyle.Regular)
            End If
        End If
        fontName = "Lucida Sans"
        If FontNameExists(fontName) Then
            If IsFontFullStyle(fontName) Then
                Return New Font(fontName, size, FontStyle.Regular)
            End If
        End If
        fontName = "Trebuchet MS"
        If FontNameExists(fontName) Then
            If IsFontFullStyle(fontName) Then
                Return New Font(fontName, size, FontStyle.Regular)
            End If
        End If
        Return GetGenericFont(size)
    End Function
    ''' <summary>
    ''' Uses an exact, case-sensitive match against the installed family names. If the loop ends
    ''' without a match, the function falls through and returns the Boolean default, False.
    ''' </summary>
    Public Function FontNameExists(ByVal fontName As String) As Boolean
        Dim e As FontFamily

        For Each e In FontFamily.Families
            If e.Name = fontName Then
                Return True
            End If
        Next
    End Function
#End Region
#Region "Get Font"
    ''' <summary>
    ''' Uses the platform's generic sans-serif family, so it does not depend on any named font.
    ''' Returns Nothing when the constructor throws ArgumentException.
    ''' </summary>
    Public Function GetGenericFont(ByVal size As Single) As Font
        Try
            Dim fnt As New Font(FontFamily.GenericSansSerif, size, FontStyle.Regular)
            Return fnt
        Catch ex As ArgumentException
            Return Nothing

        End Try
    End Function
    ''' <summary>
    ''' Prefers Bold plus Underline, then Bold alone, then Regular, each only if the current family
    ''' reports it; if none applies, the current font is cloned. Every branch yields a new Font
    ''' object separate from currentFont, so the caller owns and disposes it independently.
    ''' </summary>
    Public Function GetEmphasisFont(ByVal currentFont As Font) As Font
        Dim emphasisFont As Font = Nothing
        If IsFontFullStyleWithUnderline(currentFont.Name) Then
            Dim nextStyle As FontStyle = FontStyle.Bold Or FontStyle.Underline
            emphasisFont = New Font(currentFont.Name, currentFont.Size, nextStyle)
        ElseIf CanFontBeBoldStyle(currentFont.Name) Then
            emphasisFont = New Font(currentFont.Name, currentFont.Size, FontStyle.Bold)
        ElseIf CanFontBeRegularStyle(currentFont.Name) Then
            emphasisFont = New Font(currentFont.Name, currentFont.Size, FontStyle.Regular)
        End If
        If emphasisFont Is Nothing Then
            emphasisFont = CType(currentFont.Clone, Font)
        End If
        Return emphasisFont
    End Function
#End Region
#Region "font stuff"
    ''' <summary>
    ''' Checks only the first family whose name matches exactly. Every style test runs on that
    ''' family, and both branches of the underline check then exit the loop. True needs all five
    ''' styles, while an unknown name leaves every flag False and returns False.
    ''' </summary>
    Public Function IsFontFullStyleWithUnderline(ByVal fontName As String) As Boolean
        'has Regular,Italic, Bold, and bold italic and underline
        Dim hasRegular As Boolean = False
        Dim hasBold As Boolean = False
        Dim hasItalic As Boolean = False
        Dim hasBoldItalic As Boolean = False
        Dim hasUnderline As Boolean = False
        For Each f As FontFamily In FontFamily.Families
            If f.Name = fontName Then
                If f.IsStyleAvailable(FontStyle.Regular) Then
                    hasRegular = True
                End If
                If f.IsStyleAvailable(FontStyle.Bold) Then
                    hasBold = True
                End If
                If f.IsStyleAvailable(FontStyle.Italic) Then
                    hasItalic = True
                End If
                If f.IsStyleAvailable(FontStyle.Bold Or FontStyle.Italic) Then
                    hasBoldItalic = True
                End If
                If f.IsStyleAvailable(FontStyle.Underline) Then
                    hasUnderline = True
                    Exit For
                Else
                    Exit For
                End If
            End If
        Next
        If hasRegular And hasItalic And hasBold And hasBoldItalic And hasUnderline Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Runs the same test as above without Underline: the first matching family must report
    ''' Regular, Bold, Italic and Bold Italic. A missing style, or a name that is not installed,
    ''' reaches the end of the function and returns the default False.
    ''' </summary>
    Public Function IsFontFullStyle(ByVal fontName As String) As Boolean
        'has Regular,Italic, Bold, and bold italic
        Dim hasRegular As Boolean = False
        Dim hasBold As Boolean = False
        Dim hasItalic As Boolean = False
        Dim hasBoldItalic As Boolean = False
        For Each f As FontFamily In FontFamily.Families
            If f.Name = fontName Then
                If f.IsStyleAvailable(FontStyle.Regular) Then
                    hasRegular = True
                End If
                If f.IsStyleAvailable(FontStyle.Bold) Then
                    hasBold = True
                End If
                If f.IsStyleAvailable(FontStyle.Italic) Then
                    hasItalic = True
                End If
                If f.IsStyleAvailable(FontStyle.Bold Or FontStyle.Italic) Then
                    hasBoldItalic = True
                End If
                Exit For
            End If
        Next
        If hasRegular Then
            If hasBold Then
                If hasItalic Then
                    If hasBoldItalic Then
                        Return True
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Looks only at the first family with this exact name. A missing name, or a family without
    ''' Bold, falls through to the default False.
    ''' </summary>
    Public Function CanFontBeBoldStyle(ByVal fontName As String) As Boolean
        For Each f As FontFamily In FontFamily.Families
            If f.Name = fontName Then
                If f.IsStyleAvailable(FontStyle.Bold) Then
                    Return True
                Else
                    Exit For
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Same check as CanFontBeBoldStyle, but for Regular.
    ''' </summary>
    Public Function CanFontBeRegularStyle(ByVal fontName As String) As Boolean
        For Each f As FontFamily In FontFamily.Families
            If f.Name = fontName Then
                If f.IsStyleAvailable(FontStyle.Regular) Then
                    Return True
                Else
                    Exit For
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Expects at least six pipe-separated fields: index 0 is the name, 1 the size, 3 the bold flag
    ''' and 4 the italic flag, while index 2 (the unit) is dropped. For example,
    ''' "Arial|10|GraphicsUnit.Point|True|False|False" becomes "Arial|10|Bold|", which ends in a
    ''' trailing separator. Strings with five or fewer fields are returned unchanged, as if already
    ''' short.
    ''' </summary>
    Public Function GetShortFontString(ByVal fontName As String) As String
        'converts fonts from a string like 1   -   Microsoft Sans Serif|8.25|GraphicsUnit.Point|False|False|False|False|True
        'to  FontName|FontSize|Bold|italic
        Dim chars() As Char = {CChar("|")}
        Dim fontVals() As String = fontName.Split(chars)
        If fontVals.Length > 5 Then
            Dim longName As String = String.Empty
            longName += fontVals(0) & "|"
            longName += fontVals(1) & "|"
            ' The comparison is case-sensitive, so only the exact text True adds a style word.
            If fontVals(3) = "True" Then
                longName += "Bold|"
            End If
            If fontVals(4) = "True" Then
                longName += "Italic|"
            End If
            Return longName
        Else
            Return fontName
        End If
    End Function
    ''' <summary>
    ''' Shortens the input with GetShortFontString, reads the name from field 0 and the size from
    ''' field 1, and builds a point-sized font in the closest style the family supports.
    ''' </summary>
    Public Function GetFontFromString(ByVal fontValue As String) As Font
        'font string format GlobalSansSerifFontName|GraphicsUnit.Point|Bold|Italic
        'string is in from setRtfSelectionFontAttributes
        Dim shortFontString As String = GetShortFontString(fontValue)
        Dim fontName As String = String.Empty
        Dim fontStyleString As String
        Dim fontSize As Single
        Dim chosenStyle As FontStyle
        Dim chars() As Char = {CChar("|")}
        Dim fontProperties() As String = shortFontString.Split(chars)
        Dim currentFont As Font
        fontName = fontProperties(0)
        ' An empty name falls back to the name of the generic sans-serif family.
        If fontName = String.Empty Then fontName = FontFamily.GenericSansSerif.Name
        fontSize = GetLocalSingle(fontProperties(1))
        ' Sizes below 3, such as 0 or 2.5, become 9 points.
        If fontSize < 3 Then fontSize = 9
        Dim hasRegular As Boolean = False
        Dim hasBold As Boolean = False
        Dim hasItalic As Boolean = False
        Dim hasBoldItalic As Boolean = False
        ' Records which styles the first exactly matching family offers. If the name is not
        ' installed, every flag stays False and chosenStyle keeps its default of zero, which is
        ' FontStyle.Regular.
        For Each f As FontFamily In FontFamily.Families
            If f.Name = fontName Then
                If f.IsStyleAvailable(FontStyle.Regular) Then
                    hasRegular = True
                End If
                If f.IsStyleAvailable(FontStyle.Bold) Then
                    hasBold = True
                End If
                If f.IsStyleAvailable(FontStyle.Italic) Then
                    hasItalic = True
                End If
                If f.IsStyleAvailable(FontStyle.Bold Or FontStyle.Italic) Then
                    hasBoldItalic = True
                End If
                Exit For
            End If
        Next
        ' Joins up to two style words from fields 2 and 3. For example, "Arial|10|Bold|Italic|"
        ' gives "BoldItalic", which is matched below as "bolditalic". The trailing empty field is
        ' ignored because it is neither Bold nor Italic.
        fontStyleString = String.Empty
        If fontProperties.Length > 2 Then
            If fontProperties(2) = "Bold" Or fontProperties(2) = "Italic" Then
                fontStyleString = fontProperties(2)
            End If
        End If
        If fontProperties.Length > 3 Then
            If fontProperties(3) = "Bold" Or fontProperties(3) = "Italic" Then
                fontStyleString += fontProperties(3)
            End If
        End If
        If fontStyleString = String.Empty Then
            fontStyleString = "Regular"
        End If
        ' Each case takes the requested style if it is available, otherwise the first available
        ' one in the listed order. So a family without Bold that is asked for bold gets Regular,
        ' if it has Regular.
        Select Case fontStyleString.ToLowerInvariant()
            Case "bold"
                If hasBold Then
                    chosenStyle = FontStyle.Bold
                ElseIf hasRegular Then
                    chosenStyle = FontStyle.Regular
                ElseIf hasItalic Then
                    chosenStyle = FontStyle.Italic
                ElseIf hasBoldItalic Then
                    chosenStyle = FontStyle.Bold Or FontStyle.Italic
                End If
            Case "italic"
                If hasItalic Then
                    chosenStyle = FontStyle.Italic
                ElseIf hasRegular Then
                    chosenStyle = FontStyle.Regular
                ElseIf hasBold Then
                    chosenStyle = FontStyle.Bold
                ElseIf hasBoldItalic Then
                    chosenStyle = FontStyle.Bold Or FontStyle.Italic
                End If
            Case "bolditalic"
                If hasBoldItalic Then
                    chosenStyle = FontStyle.Bold Or FontStyle.Italic
                ElseIf hasRegular Then
                    chosenStyle = FontStyle.Regular
                ElseIf hasBold Then
                    chosenStyle = FontStyle.Bold
                ElseIf hasItalic Then
                    chosenStyle = FontStyle.Italic
                End If
            Case "regular"
                If hasRegular Then
                    chosenStyle = FontStyle.Regular
                ElseIf hasBold Then
                    chosenStyle = FontStyle.Bold
                ElseIf hasItalic Then
                    chosenStyle = FontStyle.Italic
                ElseIf hasBoldItalic Then
                    chosenStyle = FontStyle.Bold Or FontStyle.Italic
                End If

        End Select
        ' If the constructor still rejects the name, size or style with ArgumentException, a
        ' 12-point Regular fallback is used instead of the parsed size.
        Try
            currentFont = New Font(fontName, fontSize, chosenStyle, GraphicsUnit.Point)
            Return currentFont
        Catch ex As ArgumentException
            currentFont = GetFullStyleSansSerifFont(12)
            Return currentFont
        End Try
    End Function
    ''' <summary>
    ''' Matches the text produced by FontStyle.ToString, where combined flags read "Bold, Italic".
    ''' Matching is exact and case-sensitive, and any other text, including "Underline", maps to
    ''' Regular.
    ''' </summary>
    Public Function GetFontStyleFromString(ByVal styleName As String) As FontStyle
        'var.fontstyle is in the form {[regular],bold,italic},[bolditalic]
        Select Case styleName
            Case "Regular"
                Return FontStyle.Regular
            Case "Bold"
                Return FontStyle.Bold
            Case "Italic"
                Return FontStyle.Italic
            Case "Bold, Italic"
                Return FontStyle.Bold Or FontStyle.Italic
            Case Else
                Return FontStyle.Regular
        End Select
    End Function
#End Region
End Module
