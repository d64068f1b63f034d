Option Explicit On
Option Strict On
Imports System.Globalization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports dbAutoTrack.PDFWriter
Imports PDFLineStyle = dbAutoTrack.PDFWriter.LineStyle
Imports System.Timers
Imports Timer = System.Timers.Timer
Imports System.Text.RegularExpressions
Imports System.Security
Imports System.ComponentModel
Imports ZallaLor.VocabularyWF4.MyCollections
Imports System.Reflection
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Module Utilities
	''' <summary>
	''' Ticks Mod Integer.MaxValue always fits in an Integer, so CInt cannot overflow here.
	''' </summary>
	Private MyRandom As New Random(CInt(DateTime.Now.Ticks Mod Integer.MaxValue))
	Public Function AcquireEdition() As String
		' Evaluation is tested before Light, so it wins when both are set. The full edition gives
		' an empty string.
		If Evaluation = True Then
			Return "evaluation edition"
		ElseIf Light = True Then
			Return "lite edition"
		End If
		Return String.Empty
	End Function
#Region "message box routines"
	''' <summary>
	''' displays an error message and acquires any message box options for right to left reading languages
	''' </summary>
	''' <param name="message">string containing a message to be displayed</param>
	Public Sub ShowErrorMessage(ByVal message As String)
		Try
			MessageBox.Show( _
				message, _
				Application.ProductName, _
				MessageBoxButtons.OK, _
				MessageBoxIcon.Error, _
				MessageBoxDefaultButton.Button1, _
				AcquireMessageBoxOptions)
		Catch ex As InvalidEnumArgumentException
			Handle(ex)
		Catch ex As ArgumentException
			Handle(ex)
		Catch ex As InvalidOperationException
			Handle(ex)
		End Try
	End Sub
	''' <summary>
	''' displays a warning message and acquires any message box options for right to left reading languages
	''' </summary>
	''' <param name="message">string containing a message to be displayed</param>
	Public Sub ShowWarningMessage(ByVal message As String)
		Try
			MessageBox.Show( _
				message, _
				Application.ProductName, _
				MessageBoxButtons.OK, _
				MessageBoxIcon.Warning, _
				MessageBoxDefaultButton.Button1, _
				AcquireMessageBoxOptions)
		Catch ex As InvalidEnumArgumentException
			Handle(ex)
		Catch ex As ArgumentException
			Handle(ex)
		Catch ex As InvalidOperationException
			Handle(ex)
		End Try
	End Sub
	''' <summary>
	''' displays an information message and acquires any message box options for right to left reading languages
	''' </summary>
	''' <param name="message">string containing a message to be displayed</param>
	Public Sub ShowInfoMessage(ByVal message As String)
		Try
			MessageBox.Show( _
				message, _
				Application.ProductName, _
				MessageBoxButtons.OK, _
				MessageBoxIcon.Information, _
				MessageBoxDefaultButton.Button1, _
				AcquireMessageBoxOptions)
		Catch ex As InvalidEnumArgumentException
			Handle(ex)
		Catch ex As ArgumentException
			Handle(ex)
		Catch ex As InvalidOperationException
			Handle(ex)
		End Try
	End Sub
	''' <summary>
	''' shows a message with both yes and no options and acquires any message box options for right to left reading languages
	''' </summary>
	''' <param name="message">message to be displayed to the user</param>
	''' <returns>a dialog result</returns>
	Public Function ShowYesNoMessage(ByVal message As String) As DialogResult
		Try
			Return MessageBox.Show( _
			message, _
			Application.ProductName, _
			MessageBoxButtons.YesNo, _
			MessageBoxIcon.Question, _
			MessageBoxDefaultButton.Button1, _
			AcquireMessageBoxOptions)
		Catch ex As InvalidEnumArgumentException
			' After an exception the function reaches its end without a Return, so the caller
			' receives DialogResult.None, which matches none of the buttons.
			Handle(ex)
		Catch ex As ArgumentException
			Handle(ex)
		Catch ex As InvalidOperationException
			Handle(ex)
		End Try
	End Function
	''' <summary>
	''' shows a message with a yes, no, and cancel button and acquires any message box options for right to left reading languages
	''' </summary>
	''' <param name="message">message to be displayed to the user</param>
	''' <returns>a dialog result</returns>
	Public Function ShowYesNoCancelMessage(ByVal message As String) As DialogResult
		Try
			Return MessageBox.Show( _
			message, _
			Application.ProductName, _
			MessageBoxButtons.YesNoCancel, _
			MessageBoxIcon.Question, _
			MessageBoxDefaultButton.Button1, _
			AcquireMessageBoxOptions)
		Catch ex As InvalidEnumArgumentException
			' As above, an exception results in DialogResult.None rather than Cancel.
			Handle(ex)
		Catch ex As ArgumentException
			Handle(ex)
		Catch ex As InvalidOperationException
			Handle(ex)
		End Try
	End Function
	''' <summary>
	''' shows a message with an ok and a cancel button and acquires any message box options for right to left reading languages
	''' </summary>
	''' <param name="message">message to be displayed to the user</param>
	''' <returns>a dialog result</returns>
	Public Function ShowOkCancelMessage(ByVal message As String) As DialogResult
		Try
			Return MessageBox.Show( _
			message, _
			Application.ProductName, _
			MessageBoxButtons.OKCancel, _
			MessageBoxIcon.Question, _
			MessageBoxDefaultButton.Button1, _
			AcquireMessageBoxOptions)
		Catch ex As InvalidEnumArgumentException
			' As above, an exception results in DialogResult.None rather than Cancel.
			Handle(ex)
		Catch ex As ArgumentException
			Handle(ex)
		Catch ex As InvalidOperationException
			Handle(ex)
		End Try
	End Function

	''' <summary>
	''' shows a bad word warning to the user
	''' </summary>
	''' <param name="badWords">number of bad words found</param>
	Public Sub ShowBadWordsMessage(ByVal badWords As Integer)
		' Zero or a negative count shows nothing. The text is singular only for exactly one word.
		If badWords > 0 Then
			Dim badWordMessage As String
			If badWords = 1 Then
				badWordMessage = badWords & " bad word found in activity. Generate again to remove the bad word. Also check that the bad word is not part of any of your list words either forward or reverse."
			Else
				badWordMessage = badWords & " bad words found in activity. Generate again to remove the bad words. Also check that the bad words are not parts of any of your list words either forward or reverse."
			End If
			ShowWarningMessage(badWordMessage)
		End If
	End Sub
	''' <summary>
	''' acquires any message box options for right to left reading languages
	''' </summary>
	''' <returns>MessageBoxOptions the right to left reading options</returns>
	Private Function AcquireMessageBoxOptions() As MessageBoxOptions
		' For a left-to-right culture the function ends without a Return, giving 0, meaning no
		' extra options.
		If CultureInfo.CurrentUICulture.TextInfo.IsRightToLeft Then
			Return (MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading)
		End If
	End Function
#End Region

	Private m_ObjTimer As Timer
	Private m_TimeElapsed As Boolean


	''' <summary>
	''' allows updating UI during long executing routines
	''' </summary>
	Friend Sub PauseForEvents(ByVal interval As Integer)
		m_ObjTimer = New Timer()
		' With AutoReset off the timer fires once, which is all the loop needs.
		m_ObjTimer.AutoReset = False
		AddHandler m_ObjTimer.Elapsed, AddressOf OnTimedEvent
		m_ObjTimer.Interval = interval
		m_ObjTimer.Enabled = True
		m_TimeElapsed = False
		' This blocks the caller while still pumping window messages until the one-shot timer
		' fires after interval milliseconds. Elapsed runs on a thread pool thread and only sets
		' the flag that ends this loop.
		While Not m_TimeElapsed
			Application.DoEvents()
		End While
		m_ObjTimer.Enabled = False
		m_ObjTimer.Close()
		m_ObjTimer.Dispose()
	End Sub

	Private Sub OnTimedEvent(ByVal source As Object, ByVal e As ElapsedEventArgs)
		m_TimeElapsed = True
	End Sub

	''' <summary>
	''' Does an even distribution of value with divisor
	''' </summary>
	Public Function EvenDistribution(ByVal value As Integer, ByVal divisor As Integer) As Integer
		Dim DivisorResult As Integer
		' This is rounding-up division. For example 10 and 3 give 4, and 9 and 3 give 3. A divisor
		' of zero throws DivideByZeroException.
		DivisorResult = CInt(value \ divisor)
		If DivisorResult * divisor < value Then DivisorResult += 1
		Return DivisorResult
	End Function
#Region "color and styles related"

	''' <summary>
	''' Gets the System.Drawing.Drawing2D.DashStyle from a LineStyleEnumeration setting
	''' </summary>
	Public Function LineStyleToDashStyle(ByVal lineStyle As LineStyleEnumeration) As DashStyle
		Select Case lineStyle
			Case LineStyleEnumeration.Solid
				Return DashStyle.Solid
			Case LineStyleEnumeration.Dash
				Return DashStyle.Dash
			Case LineStyleEnumeration.Dot
				Return DashStyle.Dot
			Case Else
				' Any unlisted style is drawn solid.
				Return DashStyle.Solid
		End Select
	End Function

	''' <summary>
	''' converts a string to a system color. Works with both indexed named colors and ARGB values.
	''' </summary>
	''' <param name="colorText">string containing the color to be converted</param>
	''' <returns>System.drawing.color the specified named color or a custom ARGB color</returns>
	Public Function GetColorFromString(ByVal colorText As String) As Color
		Dim ShortColorString As String = GetShortColorString(colorText)
		' Empty or whitespace-only text gives black.
		If ShortColorString = String.Empty Then Return Color.Black
		Dim OutColor As Color
		Dim Alpha As Integer
		Dim Red As Integer
		Dim Green As Integer
		Dim Blue As Integer
		If ShortColorString.Substring(0, 2) = "A=" Then
			' Parts are read by position, not by their letter: 0 is alpha, 1 red, 2 green, 3 blue.
			' A value outside 0 to 255 becomes 0. Non-numeric text makes Integer.Parse throw.
			Dim tempArray() As String = ShortColorString.Split(CChar(","))
			Dim CurrentArray() As String
			For index As Integer = 0 To tempArray.Length - 1
				CurrentArray = tempArray(index).Split(CChar("="))
				Select Case index
					Case 0
						Alpha = Integer.Parse(CurrentArray(1), CultureInfo.CurrentCulture)
						If (Alpha < 0 Or Alpha > 255) = True Then Alpha = 0
					Case 1
						Red = Integer.Parse(CurrentArray(1), CultureInfo.CurrentCulture)
						If (Red < 0 Or Red > 255) = True Then Red = 0
					Case 2
						Green = Integer.Parse(CurrentArray(1), CultureInfo.CurrentCulture)
						If (Green < 0 Or Green > 255) = True Then Green = 0
					Case 3
						Blue = Integer.Parse(CurrentArray(1), CultureInfo.CurrentCulture)
						If (Blue < 0 Or Blue > 255) = True Then Blue = 0
				End Select
			Next
			OutColor = Color.FromArgb(Alpha, Red, Green, Blue)
		Else
			OutColor = Color.FromName(ShortColorString)
		End If
		Return OutColor
	End Function
	''' <summary>
	''' If the string value passed is of the following form: Color [Firebrick] it returns: Firebrick if the input string is of the following form: 255,0,0 it returns: A=255, R=255, G=0, B=0
	''' </summary>
	''' <returns>the name of the current color or color in ARGB form</returns>
	Public Function GetShortColorString(ByVal value As String) As String
		If value.Trim = String.Empty Then
			Return String.Empty
		Else
			' Text that starts with a digit is read as "R,G,B" with alpha fixed at 255. For
			' example "255,0,0" gives "A=255, R=255, G=0, B=0". Parts after the third are ignored.
			If IsNumeric(value.Substring(0, 1)) Then
				Dim tempArray() As String = value.Split(CChar(","))
				Dim outString As String = "A=255, "
				For index As Integer = 0 To tempArray.Length - 1
					Select Case index
						Case 0 : outString &= "R=" & tempArray(0).Trim & ", "
						Case 1 : outString &= "G=" & tempArray(1).Trim & ", "
						Case 2 : outString &= "B=" & tempArray(2).Trim
					End Select
				Next
				Return outString
			ElseIf value.Trim.Length >= 5 Then
				If value.Substring(0, 5) = "Color" Then
					Dim StartCharIndex As Integer = value.IndexOf("[", StringComparison.OrdinalIgnoreCase) + 1
					Dim CharCount As Integer = value.IndexOf("]", StringComparison.OrdinalIgnoreCase) - StartCharIndex
					' The result is the text between the first "[" and the first "]". For example
					' "Color [Firebrick]" gives "Firebrick". A custom colour written by
					' Color.ToString, such as "Color [A=255, R=255, G=0, B=0]", gives the ARGB
					' form that GetColorFromString parses.
					Dim ColorToCompare As String = value.Substring(StartCharIndex, CharCount)
					Return ColorToCompare
				Else
					Return value
				End If
			Else
				Return value
			End If
		End If
	End Function
#End Region

#Region "GetBoolean functions"

	Public Function GetBooleanFromYesNo(ByVal value As String) As Boolean
		Select Case value
			Case "Yes" : Return True
			Case "No" : Return False
		End Select
		' Only the exact text "No" gives False. Any other value, including "no" or an empty
		' string, gives True.
		Return True
	End Function

	''' <summary>
	''' Gets the boolean value of a string
	''' </summary>
	''' <returns>True if value = true, false otherwise</returns>
	Public Function GetBooleanFromString(ByVal value As String) As Boolean
		If value = "True" Then Return True
		' Only the exact text "True" gives True. Every other value falls through to the default,
		' False.
		If value = "False" Then Return False
	End Function
#End Region

	''' <summary>
	''' Simply Encrypts and scrambles a string
	''' </summary>
	''' <param name="text">String</param>
	''' <returns>String</returns>
	Public Function SimpleCrypt(ByVal text As String) As String
		' Lowercasing first means the output does not depend on the case of the input.
		text = text.ToLower(CultureInfo.CurrentCulture)
		Dim hold As String = String.Empty
		For index As Integer = 0 To text.Length - 1
			hold &= StringUtilities.SwitchChar(text(index).ToString)
		Next
		Return hold
	End Function


	''' <summary>
	''' returns a single from a local string
	''' </summary>
	''' <value>Single</value>
	Public Function GetLocalSingle(ByVal value As String) As Single
		Dim CorrectChar As Char = CChar(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
		' A comma is checked for before a period, and whichever is found is swapped for the
		' current culture's decimal separator. For example "1.5" under a comma-decimal culture
		' becomes "1,5". A separator at index 0 is not replaced, and text that still does not
		' parse makes Single.Parse throw.
		If value.IndexOf(",", StringComparison.OrdinalIgnoreCase) > 0 Then
			value = value.Replace(",", CorrectChar)
		ElseIf value.IndexOf(".", StringComparison.OrdinalIgnoreCase) > 0 Then
			value = value.Replace(".", CorrectChar)
		End If
		Return Single.Parse(value, CultureInfo.CurrentCulture)
	End Function

	''' <summary>
	''' Sorts the values in an array of integers as strings are now integers were previously, for example "2" was less than "13," using this sorting mechanism the values are sorted the way they should be proportionally
	''' </summary>
	Public Sub IntegerSort(ByVal numberArray() As Integer)
		If numberArray Is Nothing Then Exit Sub
		Dim i, j As Integer
		Dim strTemp As String
		' This is an in-place insertion sort in ascending order. The inner loop stops at the first
		' element that is not smaller than its predecessor, and equal values keep their order.
		For j = 0 To numberArray.Length - 1
			For i = j To 1 Step -1
				If Val(numberArray(i)) >= Val(numberArray(i - 1)) Then Exit For
				strTemp = CStr(numberArray(i - 1))
				numberArray(i - 1) = numberArray(i)
				numberArray(i) = CInt(strTemp)
			Next i
		Next j
	End Sub

	''' <summary>
	''' Takes a string and reverses it
	''' </summary>
	Public Function ReverseString(ByVal text As String) As String
		Dim hold As String = String.Empty
		For index As Integer = text.Length - 1 To 0 Step -1
			hold &= (text.Substring(index, 1))
		Next
		Return hold
	End Function

	''' <summary>
	'''sorts a list of string of numbers which may or may not be zero padded in ascending numeric order
	''' </summary>
	''' <returns>the sorted list strings converted to integers</returns>
	Public Function GetNumericOrder(ByVal listBoxNumbers As ListBox) As Integer()
		Dim maximumLength As Integer
		For index As Integer = 0 To listBoxNumbers.Items.Count - 1
			If listBoxNumbers.Items(index).ToString.Length > maximumLength Then
				maximumLength = listBoxNumbers.Items(index).ToString.Length
			End If
		Next
		For index As Integer = 0 To listBoxNumbers.Items.Count - 1
			' Each item is padded with leading zeros to the length of the longest item, so the
			' list box's text sort gives numeric order. For example "2" and "13" become "02" and
			' "13". Only length differences of 1 to 7 are padded; a larger difference leaves the
			' item as it was.
			Select Case maximumLength - listBoxNumbers.Items(index).ToString.Length
				Case 1 : listBoxNumbers.Items(index) = "0" & Convert.ToString(listBoxNumbers.Items(index), CultureInfo.CurrentCulture)
				Case 2 : listBoxNumbers.Items(index) = "00" & Convert.ToString(listBoxNumbers.Items(index), CultureInfo.CurrentCulture)
				Case 3 : listBoxNumbers.Items(index) = "000" & Convert.ToString(listBoxNumbers.Items(index), CultureInfo.CurrentCulture)
				Case 4 : listBoxNumbers.Items(index) = "0000" & Convert.ToString(listBoxNumbers.Items(index), CultureInfo.CurrentCulture)
				Case 5 : listBoxNumbers.Items(index) = "00000" & Convert.ToString(listBoxNumbers.Items(index), CultureInfo.CurrentCulture)
				Case 6 : listBoxNumbers.Items(index) = "000000" & Convert.ToString(listBoxNumbers.Items(index), CultureInfo.CurrentCulture)
				Case 7 : listBoxNumbers.Items(index) = "0000000" & Convert.ToString(listBoxNumbers.Items(index), CultureInfo.CurrentCulture)
			End Select
		Next
		' This rewrites and re-sorts the caller's list box itself. The items stay zero padded and
		' sorted after the call returns.
		listBoxNumbers.Sorted = True
		Dim outNumbers(listBoxNumbers.Items.Count - 1) As Integer
		For index As Integer = 0 To listBoxNumbers.Items.Count - 1
			' Integer.Parse ignores the leading zeros, so "02" comes back as 2.
			outNumbers(index) = Integer.Parse(listBoxNumbers.Items(index).ToString, CultureInfo.CurrentCulture)
		Next
		Return outNumbers
	End Function


	''' <summary>
	''' determines if a value should be shown in the property browsers based on the value of the browsable attribute
	''' </summary>
	''' <param name="propertyInfo">property information to be checked</param>
	''' <returns>true if the value is browsable, false if not</returns>
	Public Function IsBrowsable(ByVal propertyInfo As MemberInfo) As Boolean
		If propertyInfo Is Nothing Then
			Throw New ArgumentNullException("propertyInfo")
		End If
		Dim supportsBrowsable As Object() = _
			propertyInfo.GetCustomAttributes(GetType(BrowsableAttribute), True)
		' Only the first BrowsableAttribute found, inherited ones included, is used. A member
		' without one falls through to the default, False.
		If supportsBrowsable IsNot Nothing AndAlso supportsBrowsable.Length > 0 Then
			Dim browsable As BrowsableAttribute = _
				DirectCast(supportsBrowsable(0), BrowsableAttribute)
			Return browsable.Browsable
		End If
	End Function

	''' <summary>
	''' Changes the brightness of a color
	''' </summary>
	''' <param name="color">color to change brightness For</param>
	''' <param name="modify">positive or negative integer to modify brightness</param>
	''' <returns>the color with a brightness change applied</returns>
	Friend Function ChangeColorBrightness(ByVal color As Color, ByVal modify As Integer) As Color
		Dim outAlpha As Integer = color.A
		' Alpha is kept, and each colour channel moves by the same amount. Negative results are
		' raised to 0. For example 240,240,240 with -8 gives 232,232,232.
		Dim outRed As Integer = color.R + modify
		Dim outGreen As Integer = color.G + modify
		Dim outBlue As Integer = color.B + modify
		If outRed < 0 Then outRed = 0
		If outGreen < 0 Then outGreen = 0
		If outBlue < 0 Then outBlue = 0
		Dim outColor As Color = Color.FromArgb(outAlpha, outRed, outGreen, outBlue)
		Return outColor
	End Function

	''' <summary>
	''' Creates the modified control color
	''' </summary>
	Public Sub CreateModifiedControlColor()
		'' ''RETRIEVE THE SYSTEM CONTROL COLOR
		Dim modifiedColor As Color = Nothing
		' The special colour is the current system control colour darkened by 8 on each channel.
		modifiedColor = ChangeColorBrightness(SystemColors.Control, -8)
		SpecialControlColor = modifiedColor
	End Sub

	''' <summary>
	''' Gets the spelling dictionary file path given the name of the dictionary
	''' </summary>
	''' <param name="dictionaryName">a string used to select the proper dictionary file path to be returned</param>
	''' <returns>a string containing a dictionary file path or an empty string if non was found</returns>
	Public Function GetSpellingDictionaryFilePath(ByVal dictionaryName As String) As String
		Dim DictionaryFilePath As String = String.Empty
		Select Case dictionaryName
			Case "English (U.S.)"
				DictionaryFilePath = Application.StartupPath & "\Dictionaries\DICT-EN-US-USEnglish.dict"
			Case "English (U.K.)"
				DictionaryFilePath = Application.StartupPath & "\Dictionaries\DICT-EN-UK-UKEnglish.dict"
			Case "English (U.S. + U.K.)"
				DictionaryFilePath = Application.StartupPath & "\Dictionaries\DICT-EN-G-UK+US.dict"
			Case "French"
				DictionaryFilePath = Application.StartupPath & "\Dictionaries\french.dict"
			Case "German"
				DictionaryFilePath = Application.StartupPath & "\Dictionaries\german.dict"
			Case "Spanish"
				DictionaryFilePath = Application.StartupPath & "\Dictionaries\spanish.dict"
			Case "Italian"
				DictionaryFilePath = Application.StartupPath & "\Dictionaries\italian.dict"
			Case "Dutch"
				DictionaryFilePath = Application.StartupPath & "\Dictionaries\dutch.dict"
			Case "Portuguese"
				DictionaryFilePath = Application.StartupPath & "\Dictionaries\portuguese.dict"
			Case Else
		End Select
		' An unknown name leaves the path empty, which File.Exists reports as missing. A known
		' name whose file is absent also gives an empty string, so callers cannot tell the two
		' cases apart.
		If File.Exists(DictionaryFilePath) = False Then
			Return String.Empty
		Else
			Return DictionaryFilePath
		End If
	End Function

	''' <summary>
	''' converts a string to a language type enumeration entry
	''' </summary>
	''' <param name="dictionaryName">string containing the language name string of the target language type</param>
	''' <returns>LanguageType</returns>
	Public Function GetSpellingLanguageType(ByVal dictionaryName As String) As Keyoti.RapidSpell.LanguageType
		Dim retValue As Keyoti.RapidSpell.LanguageType
		Select Case dictionaryName
			Case "English (U.S.)" : retValue = Keyoti.RapidSpell.LanguageType.English
			Case "English (U.K.)" : retValue = Keyoti.RapidSpell.LanguageType.English
			Case "English (U.S. + U.K.)" : retValue = Keyoti.RapidSpell.LanguageType.English
			Case "French" : retValue = Keyoti.RapidSpell.LanguageType.French
			Case "German" : retValue = Keyoti.RapidSpell.LanguageType.German
			Case "Spanish" : retValue = Keyoti.RapidSpell.LanguageType.Spanish
			Case "Italian" : retValue = Keyoti.RapidSpell.LanguageType.Italian
			Case "Dutch" : retValue = Keyoti.RapidSpell.LanguageType.Dutch
			Case "Portuguese" : retValue = Keyoti.RapidSpell.LanguageType.Portuguese
			' All three English choices and any unknown name use the English language type.
			Case Else : retValue = Keyoti.RapidSpell.LanguageType.English
		End Select
		Return retValue
	End Function

	Public Function GetRandomizedIntegers(ByVal number As Integer) As TCollection(Of Integer)
		Dim OutPutCollection As New TCollection(Of Integer)
		Dim Count As Integer
		Dim HoldingCollection As New TCollection(Of Integer)
		For index As Integer = 0 To number - 1
			HoldingCollection.Add(index)
		Next
		For index As Integer = 0 To number - 1
			' Next excludes its upper bound, so each pick comes from the values still held. The
			' result is a permutation of 0 to number - 1 with no repeats. Zero or a negative
			' number gives an empty collection.
			Count = MyRandom.Next(0, HoldingCollection.Count)
			OutPutCollection.Add(HoldingCollection(Count))
			HoldingCollection.RemoveAt(Count)
		Next
		Return OutPutCollection
	End Function

	''' <summary>
	''' Determines if a character is uppercase
	''' </summary>
	''' <param name="character">character to be tested</param>
	Public Function IsUppercase(ByVal character As String) As Boolean
		' Only the first character is tested. An empty string makes Char.IsUpper throw, and a
		' non-uppercase first character gives the default, False.
		If Char.IsUpper(character, 0) = True Then Return True
	End Function

	''' <summary>
	''' determines if a character is a sentence ending punctuation symbol
	''' </summary>
	''' <param name="character">character to be tested</param>
	''' <returns>true if a period, question mark, or exclamation point</returns>
	Public Function IsEndPunctuation(ByVal character As String) As Boolean
		Select Case character
			Case "." : Return True
			Case "?" : Return True
			Case "!" : Return True
		End Select
		Return False
	End Function

	''' <summary>
	''' Gets a random letter from the language script selected
	''' </summary>
	''' <value>string</value>
	''' <returns>string containing a random letter</returns>
	Public Function AcquireRandomLetter() As String
		Dim outLetter As String = String.Empty
		'THIS REPLICATES THE MS RANDOM LETTER IN WORD ACCEPT IT JUST LOOKS AT ALL LETTERS IN THE CURRENT LANGAUGE RATHER THAN ALL LETTERS IN THE WORDS IN SEQUENCE.
		Dim letters() As Char
		letters = AppSettings.LangScript.ToCharArray
		' LangScript must not be empty. Next(0) returns 0, and indexing an empty array throws.
		Dim current As Integer = MyRandom.Next(letters.Length)
		outLetter = letters(current).ToString

		Return outLetter
	End Function

	''' <summary>
	''' determines if a word contains a bad word
	''' </summary>
	''' <param name="word">word to be checked</param>
	''' <returns>true if a match is found</returns>
	Public Function IsBadWord(ByVal word As String) As Boolean
		Dim regexString As String = String.Empty
		For Each currentBadWord As BadWord In AppSettings.BadWordlist
			If currentBadWord.Text.Trim <> String.Empty Then
				' Each list entry is passed through SimpleCrypt and used as a regular expression.
				' The pattern is unanchored, so it matches anywhere inside the word, ignoring
				' case. Blank entries and blank words never match, and no match gives False.
				regexString = SimpleCrypt(currentBadWord.Text.Trim)
				If word.Trim <> String.Empty Then
					If Regex.IsMatch(word.Trim, regexString, RegexOptions.IgnoreCase) Then
						Return True
					End If
				End If
			End If
		Next
	End Function

	''' <summary>
	''' takes a uri string and opens it in the system web browser
	''' </summary>
	''' <param name="uriString">System.Uri containing a web address</param>
	Public Sub OpenInBrowser(ByVal uriString As Uri)
		Try
			' OriginalString passes the address as it was given. A launch failure shows a message
			' instead of throwing.
			Process.Start(uriString.OriginalString)
		Catch ex As Win32Exception
			ShowInfoMessage(My.Resources.MessageInternetBrowserCouldNotBeOpened)
		Catch ex As ObjectDisposedException
			ShowInfoMessage(My.Resources.MessageInternetBrowserCouldNotBeOpened)
		Catch ex As FileNotFoundException
			ShowInfoMessage(My.Resources.MessageInternetBrowserCouldNotBeOpened)
		End Try
	End Sub

	''' <summary>
	''' creates a deep clone of a serializable object. should be cloned into a variable of the same type as the input variable
	''' </summary>
	''' <param name="value">object to be cloned</param>
	''' <returns>a deep clone of an object</returns>
	Public Function DeepClone(ByVal value As Object) As Object
		Dim outputObject As Object = Nothing
		'' Initialize the memory stream.
		Using memoryStream As New MemoryStream
			Dim formatter As New BinaryFormatter
			'' Serialize the object graph to the memory stream.
			Try
				formatter.Serialize(memoryStream, value)
			Catch ex As ArgumentNullException
			Catch ex As Runtime.Serialization.SerializationException
			Catch ex As SecurityException
			Catch ex As Runtime.InteropServices.ExternalException
			End Try
			'' Seek the beginning of the stream.
			memoryStream.Position = 0
			'' Reconstruct the object graph and return.
			Try
				' The stream has to be rewound first, because serialising leaves its position at
				' the end. Exceptions of the listed types are swallowed in both steps. A failed
				' deserialisation of an object that is not ICloneable leaves the result Nothing,
				' so callers must check for Nothing before casting back to the original type.
				outputObject = formatter.Deserialize(memoryStream)
			Catch ex As ArgumentNullException
			Catch ex As Runtime.Serialization.SerializationException
			Catch ex As SecurityException
			Catch ex As Runtime.InteropServices.ExternalException
			End Try
			' Mono cannot serialize PrinterSettings and PageSettings; they are copied through their
			' public properties instead.
			If outputObject Is Nothing AndAlso TypeOf value Is ICloneable Then
				outputObject = CType(value, ICloneable).Clone()
				CopyProperties(value, outputObject)
			End If
		End Using
		Return outputObject
	End Function

	''' <summary>
	''' Copies the writable public properties of source onto target, cloning values that can be
	''' cloned; a printer's default page settings are copied the same way. References back to
	''' printer settings are left as the target has them.
	''' </summary>
	Private Sub CopyProperties(ByVal source As Object, ByVal target As Object)
		For Each member As Reflection.PropertyInfo In source.GetType.GetProperties()
			If member.GetIndexParameters.Length > 0 OrElse member.PropertyType Is GetType(System.Drawing.Printing.PrinterSettings) Then Continue For
			Try
				Dim memberValue As Object = member.GetValue(source, Nothing)
				If member.CanWrite Then
					member.SetValue(target, If(TypeOf memberValue Is ICloneable, CType(memberValue, ICloneable).Clone(), memberValue), Nothing)
				ElseIf TypeOf memberValue Is System.Drawing.Printing.PageSettings Then
					CopyProperties(memberValue, member.GetValue(target, Nothing))
				End If
			Catch ex As Reflection.TargetInvocationException
			End Try
		Next
	End Sub

	''' <summary>
	''' converts a measurement in hundredths of an inch to typographic points
	''' </summary>
	''' <param name="value">measurement in hundredths of an inch to be converted to typographic points (1/72 of an inch)</param>
	''' <returns>single</returns>
	Public Function ToPoints(ByVal value As Integer) As Single
		' Points are 1/72 inch, so the factor is 0.72. For example 850 hundredths (8.5 inches)
		' gives 612 points.
		Return CSng((((value / 100.0#) * 72.0#)))
	End Function
	Public Function ToPoints(ByVal value As Single) As Single
		Return CSng((((value / 100.0F) * 72.0F)))
	End Function

	''' <summary>
	''' gets the PDFWriter line style given a line style enumerator
	''' </summary>
	''' <param name="style">LineStyleEnumeration a line style enumerator</param>
	''' <returns>PDFLineStyle a PDF writer line style enumerator</returns>
	Public Function GetPdfLineStyle(ByVal style As LineStyleEnumeration) As PDFLineStyle
		Select Case style
			Case LineStyleEnumeration.Solid : Return LineStyle.Solid_Pen
			Case LineStyleEnumeration.Dot : Return LineStyle.Dash_2_Pen
			Case LineStyleEnumeration.Dash : Return LineStyle.Dash_1_Pen
			' An unknown style draws like Dot here, while LineStyleToDashStyle falls back to
			' Solid.
			Case Else : Return LineStyle.Dash_2_Pen
		End Select
	End Function

	''' <summary>
	''' gets a PDF writer text alignment object given a stringAlignment enumerator
	''' </summary>
	''' <param name="alignment">System.Drawing.StringAlignment a string alignment enumerator</param>
	''' <returns>TextAlignment a PDF writer text alignment enumerator</returns>
	Public Function GetPdfTextAlignment(ByVal alignment As StringAlignment) As TextAlignment
		Dim outputAlignment As TextAlignment
		' Near maps to Left and Far to Right. An unlisted value leaves the enumeration's zero
		' value.
		Select Case alignment
			Case StringAlignment.Center : outputAlignment = TextAlignment.Center
			Case StringAlignment.Far : outputAlignment = TextAlignment.Right
			Case StringAlignment.Near : outputAlignment = TextAlignment.Left
		End Select
		Return outputAlignment
	End Function

	''' <summary>
	''' gets the size of a page given a string specifying the type
	''' </summary>
	''' <param name="pageSize">string containing a page type</param>
	''' <returns>a page size object</returns>
	Public Function GetPdfPageSize(ByVal pageSize As String) As PageSize
		Select Case pageSize
			Case "A0" : Return (dbAutoTrack.PDFWriter.PageSize.A0)
			Case "A1" : Return (dbAutoTrack.PDFWriter.PageSize.A1)
			Case "A2" : Return (dbAutoTrack.PDFWriter.PageSize.A2)
			Case "A3" : Return (dbAutoTrack.PDFWriter.PageSize.A3)
			Case "A4" : Return (dbAutoTrack.PDFWriter.PageSize.A4)
			Case "A5" : Return (dbAutoTrack.PDFWriter.PageSize.A5)
			Case "B4" : Return (dbAutoTrack.PDFWriter.PageSize.B4)
			Case "B5" : Return (dbAutoTrack.PDFWriter.PageSize.B5)
			Case "Executive" : Return (dbAutoTrack.PDFWriter.PageSize.Executive)
			Case "Folio" : Return (dbAutoTrack.PDFWriter.PageSize.Folio)
			Case "Ledger" : Return (dbAutoTrack.PDFWriter.PageSize.Ledger)
			Case "Legal" : Return (dbAutoTrack.PDFWriter.PageSize.Legal)
			Case "Letter" : Return (dbAutoTrack.PDFWriter.PageSize.Letter)
			Case "Quarto" : Return (dbAutoTrack.PDFWriter.PageSize.Quarto)
			Case "Size10x14" : Return (dbAutoTrack.PDFWriter.PageSize.Size10x14)
			Case "Statement" : Return (dbAutoTrack.PDFWriter.PageSize.Statement)
			Case "Tabloid" : Return (dbAutoTrack.PDFWriter.PageSize.Tabloid)
			' Names are matched exactly and case-sensitively. Anything else gives Letter.
			Case Else : Return (dbAutoTrack.PDFWriter.PageSize.Letter)
		End Select
	End Function

	''' <summary>
	''' converts a boolean value to a landscape or portrait enumerator
	''' </summary>
	''' <param name="landscape">boolean value, true for landscape, false for portrait</param>
	''' <returns>PageOrientation a page orientation enumerator</returns>
	Public Function GetPdfPageOrientation(ByVal landscape As Boolean) As PageOrientation
		If landscape Then
			Return PageOrientation.Landscape
		End If
		Return PageOrientation.Portrait
	End Function

	''' <summary>
	''' converts a string containing a decimal value to a new decimal value, controls for commas in decimal place holders
	''' </summary>
	''' <param name="value">string containing a decimal</param>
	''' <returns>decimal</returns>
	Public Function DecimalStringToInvariantDecimal(ByVal value As String) As Decimal
		Dim outDecimal As Decimal
		' AllowDecimalPoint alone rejects signs, thousands separators and surrounding spaces. Text
		' that still fails after the comma correction gives 1. For example "2,5" gives 2.5,
		' "1,000" gives 1, and "-1.5" gives 1.
		If Decimal.TryParse(value, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, outDecimal) = False Then
			Dim corrected As String = EnsureInvariantDecimalString(value)
			If Decimal.TryParse(corrected, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, outDecimal) = False Then
				outDecimal = Decimal.One
			End If
		End If
		Return outDecimal
	End Function

	''' <summary>
	''' replaces comma decimal characters with periods this makes string like: '1,000' serialize a value correctly
	''' </summary>
	Public Function EnsureInvariantDecimalString(ByVal value As String) As String
		If value.Contains(",") = True Then
			' The comma is replaced only when it occurs exactly once, so "2,5" becomes "2.5" while
			' "1,234,5" is left unchanged.
			If value.LastIndexOf(",", StringComparison.OrdinalIgnoreCase) <= value.IndexOf(",", StringComparison.OrdinalIgnoreCase) Then
				value = value.Replace(",", ".")
			End If
		End If
		Return value
	End Function

	''' <summary>
	''' SetImageOpacity takes an image and opacity value to return a semi-transparent image object
	''' </summary>
	''' <param name="img">Input Image object</param>
	''' <param name="opacity">Input opacity, this takes values ranging between 0.0f and 1.0f, 0.5f would provide an image which is transparent 50%. 1.0f would provide an image which is transparent 0%.</param>
	''' <returns>Returns an image</returns>
	Public Function SetImageOpacity(ByVal img As Image, ByVal opacity As Single) As Image
		Dim ReturnImage As Bitmap
		Dim ImageGraphics As System.Drawing.Graphics
		Dim ImageAttributes As ImageAttributes
		Dim ImageMatrix As ColorMatrix
		Dim ImageRectangle As Rectangle

		If img Is Nothing Then
			Return Nothing
		End If

		' The result is a new bitmap of the same size, owned by the caller. The source image is
		' not changed or disposed.
		ReturnImage = New Bitmap(img.Width, img.Height)
		ImageGraphics = System.Drawing.Graphics.FromImage(ReturnImage)

		'Make the matrix
		ImageMatrix = New ColorMatrix
		' A new ColorMatrix is the identity, so only the alpha channel is scaled. For example 0.5
		' turns a pixel alpha of 255 into about 128.
		ImageMatrix.Matrix33 = opacity

		'Make the attributes and add the matrix
		ImageAttributes = New ImageAttributes
		ImageAttributes.SetColorMatrix(ImageMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)

		'Set the rectangle
		ImageRectangle = New Rectangle(0, 0, ReturnImage.Width, ReturnImage.Height)

		'Draw the image
		ImageGraphics.DrawImage(img, ImageRectangle, 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, ImageAttributes)

		'Cleanup
		ImageAttributes.Dispose()
		ImageGraphics.Dispose()

		'Return the return image
		Return ReturnImage

	End Function

End Module
