Imports System.Collections.Generic
Imports System.Text
Imports System.Globalization

''' <summary>
''' Every measuring method sets TextRenderingHint on the shared MyGraphics before it measures,
''' because the result depends on that hint and another method may have changed it.
''' </summary>
Module StringUtilities

#Region " Declarations "

	' ** NOTE: These declarations are used to create a new graphics object to measure
	'    strings. If the call to the .CreateGraphics method doesn't work, try using only
	'    the declarations for MyGraphics. If it still doesn't work, just comment out
	'    these lines and create a new Graphics object inside each of the methods.

	Private MyTextBox As New TextBox
	''' <summary>
	''' Created once when the module loads, so every measurement uses the resolution of this hidden
	''' TextBox's Graphics object.
	''' </summary>
	Private MyGraphics As Graphics = MyTextBox.CreateGraphics

#End Region


#Region " Public Methods "

	''/ <summary>
	''/ Used for measuring how long a string will be in pixels. Used for auto-sizing labels.
	''/ </summary>
	''/ <param name="text"></param>
	''/ <param name="objFont"></param>
	''/ <returns></returns>
	''/ <remarks>Less precise than the precision stringformat, which I thought we needed, but
	''/ requires less data on the tables if we use this one. (It also tends to be smaller. :(
	''/ For this method to work, the alignment of the string format must be Near-Near. The Far
	''/ alignment will give you wrong results.</remarks>
	Public Function GetStringWidth(ByVal text As String, ByVal objFont As Font) As Integer
		If objFont Is Nothing Then
			Return 0
		End If

		Dim stringWidth As Integer

		' Create the position of the string as a PointF
		Dim stringPosition As New PointF
		stringPosition.X = 0
		stringPosition.Y = 0

		Dim strFormat As StringFormat
		Dim sz As SizeF

		strFormat = StringFormat.GenericDefault
		strFormat.Alignment = StringAlignment.Near
		strFormat.LineAlignment = StringAlignment.Near

		MyGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

		Try
			' Measuring from a point sets no width limit, so text wraps only at its own line
			' breaks.
			sz = MyGraphics.MeasureString(text, objFont, stringPosition, strFormat)
		Catch argNullEx As ArgumentNullException
			Return 0
		Catch argEx As ArgumentException
			Return 0
		End Try

		strFormat.Dispose()

		' The 2 pixels are added after rounding, for example 47.6 rounds to 48 and returns 50.
		Dim cmp As Integer = 2

		stringWidth = CInt(sz.Width) + cmp

		Return stringWidth
	End Function

	''/ <summary>
	''/ Used for measuring how tall a string will be in pixels at a given width. Used for auto-sizing labels.
	''/ </summary>
	''/ <param name="text"></param>
	''/ <param name="font"></param>
	''/ <returns></returns>
	Public Function GetStringHeight _
	 (ByVal text As String, _
	 ByVal font As Font, ByVal width As Integer, ByVal alignment As StringAlignment) As Integer
		If font Is Nothing Then
			Return 0
		End If

		Dim stringHeight As Integer
		Dim strFormat As StringFormat = StringFormat.GenericDefault
		strFormat.Alignment = alignment
		strFormat.LineAlignment = StringAlignment.Near
		Dim sz As SizeF

		MyGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
		MyGraphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

		Try
			' Lines wrap at the given width, so the height grows with the number of wrapped lines.
			sz = MyGraphics.MeasureString(text, font, width, strFormat)
		Catch ArgNullEx As ArgumentNullException
			Return 0
		Catch argEx As ArgumentException
			Return 0
		End Try

		strFormat.Dispose()

		stringHeight = CInt(sz.Height)

		Return stringHeight
	End Function

	''' <summary>
	''' Used for measuring how long a string will be in pixels. Measures string width using the
	''' generic default string format.
	''' </summary>
	''' <param name="text"></param>
	''' <param name="objFont"></param>
	''' <returns></returns>
	''' <remarks>
	''' This will give the correct measurement for strings of words, but the trailing spaces will
	''' not be measured. Thus a string of '' will give width = 0, a string of ' ' will give width = 0
	''' and a string of 'word ' and 'word' will give the same string width. The string ' word' has
	''' the same width as well. If you have a string with trailing spaces, you should just make sure
	''' you've added the extra width to account for the trailing space. This method assumes that you've
	''' already trimmed all strings passed to it.
	''' </remarks>
	Public Function GetStringWidthExactGenericDefault(ByVal text As String, ByVal objFont As Font) As Integer
		If objFont Is Nothing Then
			Return 0
		End If

		Dim strFormat As StringFormat
		Dim sz As SizeF

		strFormat = StringFormat.GenericDefault
		strFormat.Alignment = StringAlignment.Near
		strFormat.LineAlignment = StringAlignment.Near
		strFormat.FormatFlags = StringFormatFlags.NoClip

		MyGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

		Try
			' A width of 0 leaves the layout unbounded, so the text is measured on one line unless
			' it contains line breaks.
			sz = MyGraphics.MeasureString(text, objFont, 0, strFormat)
		Catch argNullEx As ArgumentNullException
			Return 0
		Catch argEx As ArgumentException
			Return 0
		End Try

		strFormat.Dispose()

		' Scales the measured width up by about 2.6 percent, for example 78.0 becomes 80.
		Return CInt(sz.Width * 1.025641F)
	End Function

	Public Function GetStringWidthExactSize(ByVal text As String, ByVal font As Font) As SizeF
		If font Is Nothing Then
			' Nothing for a SizeF is an empty size, the same 0 by 0 result the caught exceptions
			' below leave in sz.
			Return Nothing
		End If

		Dim stringPosition As New PointF
		stringPosition.X = 0
		stringPosition.Y = 0

		Dim strFormat As StringFormat
		Dim sz As New SizeF

		' GenericTypographic adds no padding, so this width is tighter than the GenericDefault
		' measurements above.
		strFormat = StringFormat.GenericTypographic
		strFormat.FormatFlags = StringFormatFlags.NoClip

		MyGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

		Try
			sz = MyGraphics.MeasureString(text, font, stringPosition, strFormat)
		Catch argNullEx As ArgumentNullException
		Catch argEx As ArgumentException
		End Try

		strFormat.Dispose()

		Return sz
	End Function

	''' <summary>
	''' Used for measuring how long a string will be in pixels. Only used for getting the height
	''' of a single line.
	''' </summary>
	''' <param name="text"></param>
	''' <param name="font"></param>
	''' <returns></returns>
	''' <remarks>The neat thing about this method is that it doesn't need a width to function. If
	''' you want to see what the height of the string is with no constraints on the width, go ahead
	''' and call this method.</remarks>
	Public Function GetSingleLineStringHeight(ByVal text As String, ByVal font As Font) As Integer
		If font Is Nothing Then
			Return 0
		End If

		Dim stringHeight As Integer
		Dim sz As SizeF

		MyGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
		MyGraphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

		Try
			sz = MyGraphics.MeasureString(text, font)
		Catch ArgNullEx As ArgumentNullException
			Return 0
		Catch argEx As ArgumentException
			Return 0
		End Try

		stringHeight = CInt(sz.Height)

		Return stringHeight
	End Function

	''' <summary>
	''' objLabel must not be Nothing, and unlike the methods above, exceptions from MeasureString
	''' are not caught here.
	''' </summary>
	Public Function GetLabelHeight(ByVal objLabel As XLabel) As Integer
		Dim s As String = String.Empty
		s = objLabel.Text
		Dim w As Integer = CInt(objLabel.Width)

		Dim sz As SizeF
		Dim height As Integer

		MyGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
		MyGraphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

		Dim strFormat As StringFormat = StringFormat.GenericDefault
		strFormat.Alignment = objLabel.Alignment
		strFormat.LineAlignment = objLabel.LineAlignment

		sz = MyGraphics.MeasureString(s, objLabel.Font, w, strFormat)

		height = CInt(sz.Height)

		strFormat.Dispose()

		Return height
	End Function

#End Region

#Region " Public Methods used for Lesson Generator "

	''' <summary>
	''' Casing follows the current culture, so results can differ between regional settings. Any
	''' other case value returns text unchanged.
	''' </summary>
	Public Function ApplyTextCase(ByVal text As String, ByVal textCase As TextCaseEnumeration) As String
		Select Case textCase
			Case TextCaseEnumeration.Lowercase
				Return text.ToLower(CultureInfo.CurrentCulture)
			Case TextCaseEnumeration.Uppercase
				Return text.ToUpper(CultureInfo.CurrentCulture)
			Case Else
				Return text
		End Select
	End Function

	Public Function ApplyTextCase(ByVal text As String, ByVal textCase As TextCaseExtendedEnumeration) As String
		Select Case textCase
			Case TextCaseExtendedEnumeration.Lowercase
				Return text.ToLower(CultureInfo.CurrentCulture)
			Case TextCaseExtendedEnumeration.Uppercase
				Return text.ToUpper(CultureInfo.CurrentCulture)
			Case Else
				Return text
		End Select
	End Function

	''' <summary>
	''' Each letter maps to a partner that maps back to it, for example a to d and d to a, so
	''' applying this twice restores the letter. Anything but a single lowercase a to z returns
	''' Nothing.
	''' </summary>
	Public Function SwitchChar(ByVal character As String) As String
		Select Case character
			Case "a" : Return "d"
			Case "b" : Return "j"
			Case "c" : Return "m"
			Case "d" : Return "a"
			Case "e" : Return "w"
			Case "f" : Return "r"
			Case "g" : Return "l"
			Case "h" : Return "z"
			Case "i" : Return "o"
			Case "j" : Return "b"
			Case "k" : Return "n"
			Case "l" : Return "g"
			Case "m" : Return "c"
			Case "n" : Return "k"
			Case "o" : Return "i"
			Case "p" : Return "y"
			Case "q" : Return "t"
			Case "r" : Return "f"
			Case "s" : Return "u"
			Case "t" : Return "q"
			Case "u" : Return "s"
			Case "v" : Return "x"
			Case "w" : Return "e"
			Case "x" : Return "v"
			Case "y" : Return "p"
			Case "z" : Return "h"
		End Select

		Return Nothing
	End Function

	''' <summary>
	''' number is 1-based. Past the end of the alphabet it wraps once and doubles the letter: with
	''' 26 letters, 27 gives "aa" and 28 gives "bb". Zero or anything above twice the alphabet
	''' length throws.
	''' </summary>
	Public Function GetLetterForNumber(ByVal number As Integer, ByVal isUppercase As Boolean) As String
		Dim chars As Char() = MySettings.AppSettings.Alphabet.ToCharArray
		Dim s As String

		If number <= chars.Length Then
			s = chars(number - 1).ToString
		Else
			s = chars(number - chars.Length - 1).ToString
			s &= s
		End If

		If isUppercase Then
			Return s.ToUpper(CultureInfo.CurrentCulture)
		Else
			Return s.ToLower(CultureInfo.CurrentCulture)
		End If
	End Function

	Public Function GetSubsetOfAlphabet(ByVal length As Integer, ByVal textCase As TextCaseEnumeration) As String
		Dim s As String = String.Empty
		Dim alphabet As String = String.Empty

		' The fallback alphabet has 26 letters, so a length above 26 still makes Substring throw.
		If MySettings.AppSettings.Alphabet.Length < length Then 'If the alphabet is less than the requested length (certain region settings),
			alphabet = "abcdefghijklmnopqrstuvwxyz" ' use the English language alphabet.
		Else
			alphabet = MySettings.AppSettings.Alphabet
		End If

		If textCase = TextCaseEnumeration.Uppercase Then
			alphabet = alphabet.ToUpper(CultureInfo.CurrentCulture)
		Else
			alphabet = alphabet.ToLower(CultureInfo.CurrentCulture)
		End If

		s = alphabet.Substring(0, length)

		Return s
	End Function

	Public Function StripControlCharacters(ByVal value As String) As String
		' Keeps only ASCII letters and digits, so spaces, punctuation and accented letters are
		' removed: "café-1" becomes "caf1".
		Dim rx As New System.Text.RegularExpressions.Regex("[^a-zA-Z0-9]")
		Dim s As String = rx.Replace(value, "")

		Return s
	End Function

#End Region

#Region " Character Methods "

	''' <summary>
	''' Tests if a string is a vowel. (Includes vowels with common accents.)
	''' </summary>
	''' <param name="character"></param>
	''' <returns></returns>
	''' <remarks>Passing a space into this method always returns False.</remarks>
	Public Function IsVowel(ByVal character As String) As Boolean
		' The whole string is compared, so only a single character can match. Lowering first lets
		' "É" match "é".
		Select Case character.ToLower(CultureInfo.CurrentCulture)
			Case "a", "à", "â", "á", "ä", "ã", "å"
				Return True
			Case "e", "é", "ê", "ë", "è"
				Return True
			Case "i", "í", "ï", "î", "ì", "í"
				Return True
			Case "o", "ó", "ò", "ö", "ô", "õ"
				Return True
			Case "u", "ú", "ù", "û", "ü"
				Return True
			Case "œ"
				Return True
			Case "æ"
				Return True
			Case "ø"
				Return True
		End Select

		Return False
	End Function

	''/ <summary>
	''/ Tests if a string is a consonant. (Includes consonants with common accents.)
	''/ </summary>
	''/ <param name="character"></param>
	''/ <returns></returns>
	''/ <remarks>Passing a space into this method always returns False.</remarks>
	Public Function IsConsonant(ByVal character As String) As Boolean
		' Only the first character is tested after the vowel check, and an empty string throws.
		' Any character not excluded here, such as "$", returns True.
		If (Not IsVowel(character)) AndAlso _
		 (Not Char.IsWhiteSpace(character, 0)) AndAlso _
		 (Not Char.IsSeparator(character, 0)) AndAlso _
		 (Not Char.IsPunctuation(character, 0)) AndAlso _
		 (Not Char.IsNumber(character, 0)) AndAlso _
		 (Not Char.IsDigit(character, 0)) Then
			Return True
		Else
			Return False
		End If
	End Function

	''/ <summary>
	''/ Tests if a character is valid in a word. (E.g., includes 0-9, A-Z, a-z, ', and -.)
	''/ </summary>
	''/ <param name="character"></param>
	''/ <returns></returns>
	Public Function IsValidCharacterForWord(ByVal character As String) As Boolean
		' IsLetterOrDigit accepts letters from any script, not only A to Z.
		If Char.IsLetterOrDigit(character, 0) Then
			Return True
		End If

		Select Case character
			Case "-", "'"
				Return True
		End Select

		' Nothing for a Boolean is False.
		Return Nothing
	End Function

#End Region

#Region " General String Methods "

	''' <summary>
	''' selectionStart and selectionStart + selectionLength must lie within originalText. Example:
	''' "cat", 1, 1, "u" gives "cut".
	''' </summary>
	Public Function ReplaceSectionOfString(ByVal originalText As String, ByVal selectionStart As Integer, ByVal selectionLength As Integer, ByVal replacementText As String) As String
		Dim part1 As String = originalText.Substring(0, selectionStart)
		Dim part3 As String = originalText.Substring(selectionStart + selectionLength)

		Dim s As String = part1 & replacementText & part3

		Return s
	End Function

#End Region

#Region " Lots of Abbreviations "

	''/ <summary>
	''/ A list of abbreviations that the auto formatter checks when deciding if the period after a word is
	''/ the ending punctuation of a sentence.
	''/ </summary>
	''/ <param name="word"></param>
	''/ <returns></returns>
	Public Function IsAbbreviation(ByVal word As String) As Boolean
		' Matching is exact and case-sensitive, including the trailing period, so "mr." or "Mr.,"
		' returns False. Select Case takes the first matching label, so labels repeated further
		' down add nothing.
		Select Case word
			Case "Mr.", "Mrs.", "Ms.", "St.", "Ave."
				Return True
			Case "abbr.", "Acad.", "alt."
				Return True
			Case "A.", "A.D.", "A.M."
				Return True
			Case "P.", "P.M."
				Return True
			Case "a.", "a.m.", "p.", "p.m."
				Return True
			Case "apt.", "Assn.", "Ave."
				Return True
			Case "B.", "B.A.", "B.S.", "B.C.", "b."
				Return True
			Case "Blvd.", "Capt."
				Return True
			Case "ctr.", "cent."
				Return True
			Case "c.", "ca."
				Return True
			Case "Col.", "Cpl.", "Corp.", "Ct."
				Return True
			Case "dept.", "D.", "D.C."
				Return True
			Case "Dr."
				Return True
			Case "div."
				Return True
			Case "ed."
				Return True
			Case "e.", "e.g.", "al.", "etc."
				Return True
			Case "ft.", "Ft."
				Return True
			Case "gal."
				Return True
			Case "Gen.", "Gov."
				Return True
			Case "hwy."
				Return True
			Case "i", "i.e."
				Return True
			Case "in.", "Inc."
				Return True
			Case "Jan.", "Jr."
				Return True
			Case "Lk.", "Ln.", "lat.", "lib.", "Lt.", "Ltd.", "long."
				Return True
			Case "M.", "D."
				Return True
			Case "Msgr."
				Return True
			Case "mo.", "mt.", "mus."
				Return True
			Case "no."
				Return True
			Case "oz."
				Return True
			Case "p.", "pt.", "pl.", "pop."
				Return True
			Case "P.", "M."
				Return True
			Case "Prof."
				Return True
			Case "qt."
				Return True
			Case "Rd.", "R.", "N."
				Return True
			Case "Sept.", "Sgt.", "Sr.", "Sta.", "St.", "ste."
				Return True
			Case "Ter.", "Tpk."
				Return True
			Case "Univ.", "U.", "U.S.", "U.S.A."
				Return True
			Case "vol."
				Return True
			Case "wt."
				Return True
			Case "Sun.", "Mon.", "Tue.", "Wed.", "Thu.", "Fri.", "Sat."
				Return True
			Case "Jan.", "Feb.", "Mar.", "Apr.", "Jun.", _
			 "Jul.", "Aug.", "Sep.", "Oct.", "Nov.", "Dec."
				Return True
			Case "Cres."
				Return True
			Case Else
				Return False
		End Select
	End Function


#End Region

End Module
