' Keeps the program's user settings in one object with default values, along with small nested
' settings objects, and saves and loads them as a single XML file in the application data folder.
' WriteProperties opens the file and writes a root element. It then passes one XmlTextWriter
' through this object and each nested object in a fixed order; each one writes its own section and
' returns the writer for the next. ReadProperties loads the file into an XmlDocument and gives one
' XPathNavigator to the same objects, in the same order and under the same section names, so the
' objects are filled in place. The MySettings module holds the shared ApplicationSettings instance
' and a PrinterSettings object for the rest of the program. ApplicationSettings owns several
' disposable members and releases them in Dispose.
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Xml
Imports System.ComponentModel

''' <summary>
''' Every field below starts with its default, and every nested object is created with the instance.
''' After construction, each reference property is therefore non-null unless a setter assigns
''' Nothing; the one exception is CustomColors, which starts empty.
''' </summary>
Public Class ApplicationSettings
	Implements IDisposable
	''' <summary>
	''' Filled from the file by ReadProperties, and overwritten with the running application's
	''' version each time WriteProperties saves.
	''' </summary>
	Private _appVersion As New Version
	Private _activityFolders As New TreeViewFolders
	Private _appWindowLocationSize As New WindowLocationSize
	''' <summary>
	''' Empty until a value is assigned or read from the settings file.
	''' </summary>
	Private _appScreen As String = String.Empty
	Private _wordlistEditorLocationSize As New WindowLocationSize
	Private _clozeEditorLocationSize As New WindowLocationSize
	Private _dictationEditorLocationSize As New WindowLocationSize
	Private _epigraphEditorLocationSize As New WindowLocationSize
	Private _richTextEditorLocationSize As New WindowLocationSize
	Private _sentenceEditorLocationSize As New WindowLocationSize
	Private _printDialogSettings As New MyPrintDialogSettings
	Private _currentPrinterSettings As New MyPrinterSettings
	Private _currentPageSettings As New MyPageSettings
	''' <summary>
	''' Created once here and exposed only through a ReadOnly property, so the collection object
	''' itself is never replaced; only its items change.
	''' </summary>
	Private _badWordlist As New BadWordCollection
	Private _startPage As Boolean = True
	Private _zoom As Decimal = 0.6D
	Private _spellingDictionaryName As String = "English (U.S.)"
	Private _alphabet As String = "abcdefghijklmnopqrstuvwxyz"
	Private _langScript As String = "abcdefghijklmnopqrstuvwxyz"
	Private _alphabetName As String = "English"
	Private _langScriptName As String = "English"
	Private _customScript As String = String.Empty
	Private _customScript2 As String = String.Empty
	Private _customScript3 As String = String.Empty
	Private _customAlphabet As String = String.Empty
	Private _customAlphabet2 As String = String.Empty
	Private _customAlphabet3 As String = String.Empty
	Private _worksheetsFolder As String = String.Empty
	Private _exportFolder As String = String.Empty
	Private _wordlistsFolder As String = String.Empty
	Private _sentenceCollectionsFolder As String = String.Empty
	Private _textFilesFolder As String = String.Empty
	Private _clipartFolder As String = String.Empty
	Private _delimiter As Char = "|"c
	Private _magicDistillerMinChars As Integer = 3
	Private _wordlistEditorAutoSpell As Boolean
	Private _sentenceEditorAutoSpell As Boolean
	Private _epigraphEditorAutoSpell As Boolean
	Private _textEditorAutoSpell As Boolean
	Private _wordlistEditorAutoDictionary As Boolean
	Private _leftPaneWidth As Integer = 200
	Private _rightPaneWidth As Integer = 300
	Private _defaultInterfaceFontName As String = "Verdana"
	''' <summary>
	''' Each font field gets its own Font from a separate call, so disposing one of them in Dispose
	''' leaves the others usable.
	''' </summary>
	Private _defaultFont As Font = FontUtilities.GetFullStyleSansSerifFont(10.0!)
	Private _defaultWorksheetFont As Font = FontUtilities.GetFullStyleSansSerifFont(10.0!)
	Private _defaultEditorFont As Font = FontUtilities.GetFullStyleSansSerifFont(8.25!)
	Private _initialActivation As Boolean = True
	Private _epigraphsFolder As String = String.Empty
	Private _epigraphsFile As String = String.Empty
	''' <summary>
	''' Has no initializer, so it holds Nothing until the setter or the settings file assigns an
	''' array; code that reads CustomColors must handle Nothing.
	''' </summary>
	Private _customColors() As Integer
	Private _defaultHeaderProperties As New HeaderProperties
	Private _defaultFooterProperties As New FooterProperties
	Private _defaultTitleGroupProperties As New TitleGroupProperties
	Private _clozeEditorSettings As New ClozeEditorSettings
	Private _dictationEditorSettings As New DictationEditorSettings

	''' <summary>
	''' The setter replaces the whole object, and both WriteProperties and ReadProperties go through
	''' this property, so the replacement is the object that gets saved and filled.
	''' </summary>
	Public Property AppVersion() As Version
		Get
			Return _appVersion
		End Get
		Set(ByVal Value As Version)
			_appVersion = Value
		End Set
	End Property

	Public Property ActivityFolders() As TreeViewFolders
		Get
			Return _activityFolders
		End Get
		Set(ByVal Value As TreeViewFolders)
			_activityFolders = Value
		End Set
	End Property

	Public Property AppWindowLocationSize() As WindowLocationSize
		Get
			Return _appWindowLocationSize
		End Get
		Set(ByVal Value As WindowLocationSize)
			_appWindowLocationSize = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property AppScreen() As String
		Get
			Return _appScreen
		End Get
		Set(ByVal Value As String)
			_appScreen = Value
		End Set
	End Property

	Public Property WordlistEditorLocationSize() As WindowLocationSize
		Get
			Return _wordlistEditorLocationSize
		End Get
		Set(ByVal Value As WindowLocationSize)
			_wordlistEditorLocationSize = Value
		End Set
	End Property

	Public Property ClozeEditorLocationSize() As WindowLocationSize
		Get
			Return _clozeEditorLocationSize
		End Get
		Set(ByVal Value As WindowLocationSize)
			_clozeEditorLocationSize = Value
		End Set
	End Property

	Public Property DictationEditorLocationSize() As WindowLocationSize
		Get
			Return _dictationEditorLocationSize
		End Get
		Set(ByVal Value As WindowLocationSize)
			_dictationEditorLocationSize = Value
		End Set
	End Property

	Public Property EpigraphEditorLocationSize() As WindowLocationSize
		Get
			Return _epigraphEditorLocationSize
		End Get
		Set(ByVal Value As WindowLocationSize)
			_epigraphEditorLocationSize = Value
		End Set
	End Property

	Public Property RichTextEditorLocationSize() As WindowLocationSize
		Get
			Return _richTextEditorLocationSize
		End Get
		Set(ByVal Value As WindowLocationSize)
			_richTextEditorLocationSize = Value
		End Set
	End Property

	Public Property SentenceEditorLocationSize() As WindowLocationSize
		Get
			Return _sentenceEditorLocationSize
		End Get
		Set(ByVal Value As WindowLocationSize)
			_sentenceEditorLocationSize = Value
		End Set
	End Property

	Public Property PrintDialogSettings() As MyPrintDialogSettings
		Get
			Return _printDialogSettings
		End Get
		Set(ByVal Value As MyPrintDialogSettings)
			_printDialogSettings = Value
		End Set
	End Property

	Public Property CurrentPrinterSettings() As MyPrinterSettings
		Get
			Return _currentPrinterSettings
		End Get
		Set(ByVal Value As MyPrinterSettings)
			_currentPrinterSettings = Value
		End Set
	End Property

	Public Property CurrentPageSettings() As MyPageSettings
		Get
			Return _currentPageSettings
		End Get
		Set(ByVal Value As MyPageSettings)
			_currentPageSettings = Value
		End Set
	End Property

	''' <summary>
	''' Callers change the list through the returned collection, as AddDefaultBadWords does, rather
	''' than by assigning a new one.
	''' </summary>
	Public ReadOnly Property BadWordlist() As BadWordCollection
		Get
			Return _badWordlist
		End Get
	End Property

	<Browsable(True)> _
	Public Property StartPage() As Boolean
		Get
			Return _startPage
		End Get
		Set(ByVal Value As Boolean)
			_startPage = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property Zoom() As Decimal
		Get
			Return _zoom
		End Get
		Set(ByVal Value As Decimal)
			_zoom = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property SpellingDictionaryName() As String
		Get
			Return _spellingDictionaryName
		End Get
		Set(ByVal Value As String)
			_spellingDictionaryName = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property Alphabet() As String
		Get
			Return _alphabet
		End Get
		Set(ByVal Value As String)
			_alphabet = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property LangScript() As String
		Get
			Return _langScript
		End Get
		Set(ByVal Value As String)
			_langScript = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property AlphabetName() As String
		Get
			Return _alphabetName
		End Get
		Set(ByVal Value As String)
			_alphabetName = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property LangScriptName() As String
		Get
			Return _langScriptName
		End Get
		Set(ByVal Value As String)
			_langScriptName = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property CustomScript() As String
		Get
			Return _customScript
		End Get
		Set(ByVal Value As String)
			_customScript = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property CustomScript2() As String
		Get
			Return _customScript2
		End Get
		Set(ByVal Value As String)
			_customScript2 = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property CustomScript3() As String
		Get
			Return _customScript3
		End Get
		Set(ByVal Value As String)
			_customScript3 = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property CustomAlphabet() As String
		Get
			Return _customAlphabet
		End Get
		Set(ByVal Value As String)
			_customAlphabet = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property CustomAlphabet2() As String
		Get
			Return _customAlphabet2
		End Get
		Set(ByVal Value As String)
			_customAlphabet2 = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property CustomAlphabet3() As String
		Get
			Return _customAlphabet3
		End Get
		Set(ByVal Value As String)
			_customAlphabet3 = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property WorksheetsFolder() As String
		Get
			Return _worksheetsFolder
		End Get
		Set(ByVal Value As String)
			_worksheetsFolder = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property ExportFolder() As String
		Get
			Return _exportFolder
		End Get
		Set(ByVal Value As String)
			_exportFolder = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property WordlistsFolder() As String
		Get
			Return _wordlistsFolder
		End Get
		Set(ByVal Value As String)
			_wordlistsFolder = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property SentenceCollectionsFolder() As String
		Get
			Return _sentenceCollectionsFolder
		End Get
		Set(ByVal Value As String)
			_sentenceCollectionsFolder = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property TextFilesFolder() As String
		Get
			Return _textFilesFolder
		End Get
		Set(ByVal Value As String)
			_textFilesFolder = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property ClipartFolder() As String
		Get
			Return _clipartFolder
		End Get
		Set(ByVal Value As String)
			_clipartFolder = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property Delimiter() As Char
		Get
			Return _delimiter
		End Get
		Set(ByVal Value As Char)
			_delimiter = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property MagicDistillerMinChars() As Integer
		Get
			Return _magicDistillerMinChars
		End Get
		Set(ByVal Value As Integer)
			_magicDistillerMinChars = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property WordlistEditorAutoSpell() As Boolean
		Get
			Return _wordlistEditorAutoSpell
		End Get
		Set(ByVal Value As Boolean)
			_wordlistEditorAutoSpell = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property SentenceEditorAutoSpell() As Boolean
		Get
			Return _sentenceEditorAutoSpell
		End Get
		Set(ByVal Value As Boolean)
			_sentenceEditorAutoSpell = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property EpigraphEditorAutoSpell() As Boolean
		Get
			Return _epigraphEditorAutoSpell
		End Get
		Set(ByVal Value As Boolean)
			_epigraphEditorAutoSpell = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property TextEditorAutoSpell() As Boolean
		Get
			Return _textEditorAutoSpell
		End Get
		Set(ByVal Value As Boolean)
			_textEditorAutoSpell = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property WordlistEditorAutoDictionary() As Boolean
		Get
			Return _wordlistEditorAutoDictionary
		End Get
		Set(ByVal Value As Boolean)
			_wordlistEditorAutoDictionary = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property LeftPaneWidth() As Integer
		Get
			Return _leftPaneWidth
		End Get
		Set(ByVal Value As Integer)
			_leftPaneWidth = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property RightPaneWidth() As Integer
		Get
			Return _rightPaneWidth
		End Get
		Set(ByVal Value As Integer)
			_rightPaneWidth = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property DefaultInterfaceFontName() As String
		Get
			Return _defaultInterfaceFontName
		End Get
		Set(ByVal Value As String)
			_defaultInterfaceFontName = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property DefaultFont() As Font
		Get
			Return _defaultFont
		End Get
		Set(ByVal Value As Font)
			_defaultFont = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property DefaultWorksheetFont() As Font
		Get
			Return _defaultWorksheetFont
		End Get
		Set(ByVal Value As Font)
			_defaultWorksheetFont = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property DefaultEditorFont() As Font
		Get
			Return _defaultEditorFont
		End Get
		Set(ByVal Value As Font)
			_defaultEditorFont = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property InitialActivation() As Boolean
		Get
			Return _initialActivation
		End Get
		Set(ByVal Value As Boolean)
			_initialActivation = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property EpigraphsFolder() As String
		Get
			Return _epigraphsFolder
		End Get
		Set(ByVal Value As String)
			_epigraphsFolder = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property EpigraphsFile() As String
		Get
			Return _epigraphsFile
		End Get
		Set(ByVal Value As String)
			_epigraphsFile = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property CustomColors() As Integer()
		Get
			Return _customColors
		End Get
		Set(ByVal Value As Integer())
			_customColors = Value
		End Set
	End Property

	Public Property DefaultHeaderProperties() As HeaderProperties
		Get
			Return _defaultHeaderProperties
		End Get
		Set(ByVal Value As HeaderProperties)
			_defaultHeaderProperties = Value
		End Set
	End Property

	Public Property DefaultFooterProperties() As FooterProperties
		Get
			Return _defaultFooterProperties
		End Get
		Set(ByVal Value As FooterProperties)
			_defaultFooterProperties = Value
		End Set
	End Property

	Public Property DefaultTitleGroupProperties() As TitleGroupProperties
		Get
			Return _defaultTitleGroupProperties
		End Get
		Set(ByVal Value As TitleGroupProperties)
			_defaultTitleGroupProperties = Value
		End Set
	End Property

	Public Property ClozeEditorSettings() As ClozeEditorSettings
		Get
			Return _clozeEditorSettings
		End Get
		Set(ByVal Value As ClozeEditorSettings)
			_clozeEditorSettings = Value
		End Set
	End Property

	Public Property DictationEditorSettings() As DictationEditorSettings
		Get
			Return _dictationEditorSettings
		End Get
		Set(ByVal Value As DictationEditorSettings)
			_dictationEditorSettings = Value
		End Set
	End Property

	''' <summary>
	''' Saves all settings to appsettings.xml. If the stream or writer cannot be created it returns
	''' without writing. An IOException during writing becomes a warning message, while any other
	''' exception reaches the caller. In every case the Finally block closes whatever was opened.
	''' </summary>
	Public Sub WriteProperties()
		' ReadProperties builds the same path, so both methods use the same file.
		Dim appSettingsFilePath As String = FolderFileUtilities.AcquireApplicationDataFolder() & "\appsettings.xml"
		If appSettingsFilePath = String.Empty Then
			Exit Sub
		End If
		' Declared before the Try so the Finally block can close whichever of the two was actually
		' created.
		Dim appSettingsFile As FileStream = Nothing
		Dim writer As XmlTextWriter = Nothing
		Try
			' An Exit Sub inside the Try still runs the Finally block, which here has nothing to
			' close.
			appSettingsFile = FolderFileUtilities.OpenFileStreamWrite(appSettingsFilePath, True)
			If appSettingsFile Is Nothing Then
				Exit Sub
			End If
			'create XmlTextWriter object to write to the file stream
			writer = FolderFileUtilities.GetNewXmlTextWriter(appSettingsFile)
			' Returning here still runs the Finally block, so the already open file stream is
			' closed even though no XML was written.
			If writer Is Nothing Then Exit Sub
			'write the start element of the user settings file
			writer.WriteStartElement("ApplicationSettings", "Contoso Software")
			'write the settings themselves
			writer = XmlUtilities.WriteProperties(writer, Me, "MySettings")
			' Each section call takes the current writer and returns it, and the result is
			' reassigned so the chain continues. AppVersion first sets its fields from the running
			' application before writing, so the saved version is always the one that wrote the
			' file.
			writer = AppVersion.WriteProperties(writer, "AppVersion")
			writer = ActivityFolders.WriteProperties(writer, "ActivityFolders")
			writer = AppWindowLocationSize.WriteProperties(writer, "AppWindowLocationSize")
			writer = WordlistEditorLocationSize.WriteProperties(writer, "WordlistEditorLocationSize")
			writer = ClozeEditorLocationSize.WriteProperties(writer, "ClozeEditorLocationSize")
			' The section name differs from the property name; ReadProperties reads the same
			' EpigraphsEditorLocationSize string, and renaming only one side would lose the saved
			' editor position.
			writer = EpigraphEditorLocationSize.WriteProperties(writer, "EpigraphsEditorLocationSize")
			writer = RichTextEditorLocationSize.WriteProperties(writer, "RichTextEditorLocationSize")
			writer = SentenceEditorLocationSize.WriteProperties(writer, "SentenceEditorLocationSize")
			' These seven objects take no section name; each picks its own, e.g. MyPrinterSettings
			' always uses PrinterSettings, and ReadProperties calls them the same way.
			writer = PrintDialogSettings.WriteProperties(writer)
			writer = CurrentPrinterSettings.WriteProperties(writer)
			writer = CurrentPageSettings.WriteProperties(writer)
			writer = BadWordlist.WriteProperties(writer)
			writer = DefaultHeaderProperties.WriteProperties(writer)
			writer = DefaultFooterProperties.WriteProperties(writer)
			writer = DefaultTitleGroupProperties.WriteProperties(writer)
			writer = ClozeEditorSettings.WriteProperties(writer, "ClozeEditorSettings")
			writer = DictationEditorSettings.WriteProperties(writer, "DictationEditorSettings")
			'write the end tag for the root element
			writer.WriteEndElement()
			'end the XML document
			writer.WriteEndDocument()
			' Pushes buffered XML to the stream before the Finally block closes it.
			writer.Flush()
		Catch ex As IOException
			' Only IOException is handled; the settings in memory are unchanged, and the user sees
			' the reason. Other exceptions propagate after the Finally block runs.
			Utilities.ShowWarningMessage("Application settings could not be saved. Reason: " & ex.Message)
		Finally
			If Not writer Is Nothing Then
				Try
					' Close can throw IOException again, for instance after the failure that was
					' just caught; the exception is swallowed so the file stream below is still
					' closed.
					writer.Close()
				Catch ex As IOException
				End Try
				writer = Nothing
			End If
			If Not appSettingsFile Is Nothing Then
				' XmlTextWriter.Close also closes its underlying stream, and closing a FileStream
				' again does nothing. This branch matters when the writer was never created but
				' the stream was.
				appSettingsFile.Close()
				appSettingsFile.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	''' Loads appsettings.xml and fills this object and its nested objects in place. If the file
	''' cannot be opened or is not well-formed XML, it returns before anything is read, so all
	''' settings keep their current values, which are the defaults on a new instance. Exceptions
	''' other than XmlException are not caught; they propagate after the stream is closed.
	''' </summary>
	Public Sub ReadProperties()
		'--acquire the application settings file path--'
		Dim appSettingsFilePath As String = FolderFileUtilities.AcquireApplicationDataFolder() & "\appsettings.xml"
		If appSettingsFilePath = String.Empty Then
			Exit Sub
		End If
		Dim appSettingsFile As FileStream = Nothing
		Try
			' A Nothing result means the file could not be opened, for example on the first run
			' before any save; the method returns and the Finally block has nothing to close.
			appSettingsFile = FolderFileUtilities.OpenFileStreamReadOnly(appSettingsFilePath, True)
			If appSettingsFile Is Nothing Then
				Exit Sub
			End If
			'retrieve the settings
			Dim document As New XmlDocument
			Try
				' A malformed file fails here, before any setting is touched, so an early return
				' leaves the object fully in its prior state; the outer Finally still closes the
				' stream.
				document.Load(appSettingsFile)
			Catch ex As XmlException
				Exit Sub
			End Try

			'create the navigator
			Dim navigator As XPath.XPathNavigator = document.CreateNavigator
			If navigator Is Nothing Then Exit Sub
			' Reads this object's own properties under MySettings, the same section name
			' WriteProperties used.
			XmlUtilities.ReadProperties(navigator, Me, "MySettings")
			' The calls follow the same order and section names as WriteProperties; each object
			' receives the same navigator and looks up its own section by name.
			AppVersion.ReadProperties(navigator, "AppVersion")
			ActivityFolders.ReadProperties(navigator, "ActivityFolders")
			AppWindowLocationSize.ReadProperties(navigator, "AppWindowLocationSize")
			WordlistEditorLocationSize.ReadProperties(navigator, "WordlistEditorLocationSize")
			ClozeEditorLocationSize.ReadProperties(navigator, "ClozeEditorLocationSize")
			EpigraphEditorLocationSize.ReadProperties(navigator, "EpigraphsEditorLocationSize")
			RichTextEditorLocationSize.ReadProperties(navigator, "RichTextEditorLocationSize")
			SentenceEditorLocationSize.ReadProperties(navigator, "SentenceEditorLocationSize")
			' The Me qualifier makes no difference; these calls act on the same instances as the
			' unqualified ones above.
			Me.PrintDialogSettings.ReadProperties(navigator)
			Me.CurrentPrinterSettings.ReadProperties(navigator)
			Me.CurrentPageSettings.ReadProperties(navigator)
			Me.BadWordlist.ReadProperties(navigator)
			Me.DefaultHeaderProperties.ReadProperties(navigator)
			Me.DefaultFooterProperties.ReadProperties(navigator)
			Me.DefaultTitleGroupProperties.ReadProperties(navigator)
			Me.ClozeEditorSettings.ReadProperties(navigator, "ClozeEditorSettings")
			Me.DictationEditorSettings.ReadProperties(navigator, "DictationEditorSettings")
		Finally
			If Not appSettingsFile Is Nothing Then
				appSettingsFile.Close()
				appSettingsFile.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	''' Makes sure the two built-in entries are in BadWordlist. It scans the whole list once, then
	''' adds only the entries that are missing, so repeated calls add nothing more and duplicates
	''' already present stay. Example: if the list holds only the first entry, the loop sets just
	''' that flag and one new item is added, so Count grows by 1.
	''' </summary>
	Public Sub AddDefaultBadWords()
		Dim badWord As BadWord
		' Both flags start False and are set only when a matching Text is found anywhere in the
		' list.
		Dim foundRSMN, foundMSKQ As Boolean
		Dim collItem As BadWord
		For Each collItem In Me.BadWordlist
			If collItem.Text = "rsmn" Then
				foundRSMN = True
			End If
			If collItem.Text = "mskq" Then
				foundMSKQ = True
			End If
		Next
		' A fresh BadWord is created for each addition, so the two entries are separate objects.
		If foundRSMN = False Then
			badWord = New BadWord
			badWord.Text = "rsmn"
			Me.BadWordlist.Add(badWord)
		End If
		If foundMSKQ = False Then
			badWord = New BadWord
			badWord.Text = "mskq"
			Me.BadWordlist.Add(badWord)
		End If
	End Sub

#Region " IDisposable Support "
	' To detect redundant calls
	Private disposedValue As Boolean

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' The flag makes a second call a no-op, so members are not disposed twice.
		If Not disposedValue Then
			If disposing Then
				' Disposes the objects held in these fields at call time; objects that earlier
				' setters replaced are not reached. After this, DefaultEditorFont and
				' DefaultWorksheetFont return disposed fonts and must not be drawn with.
				_defaultHeaderProperties.Dispose()
				_defaultFooterProperties.Dispose()
				_defaultTitleGroupProperties.Dispose()
				_defaultEditorFont.Dispose()
				_defaultWorksheetFont.Dispose()
				_clozeEditorSettings.Dispose()
			End If
		End If
		' Set outside the If, so Dispose(False) also marks the object as disposed.
		Me.disposedValue = True
	End Sub

	' Visual Basic adds a Dispose(...) method to allow you to release resources
	' when you are finished with an object.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean)
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class

''' <summary>
''' Position, size and state of one window, with defaults of 780 by 580 at (100, 100), maximized.
''' The caller supplies the section name, so one class serves the main window and each editor under
''' a different name.
''' </summary>
Public Class WindowLocationSize
	Private _width As Integer = 780
	Private _height As Integer = 580
	Private _left As Integer = 100
	Private _top As Integer = 100
	''' <summary>
	''' Stored as the Integer value of FormWindowState, so Maximized becomes 2; callers convert it
	''' back with CType before assigning it to a form.
	''' </summary>
	Private _windowState As Integer = CType(FormWindowState.Maximized, Integer)
	<Browsable(True)> _
	Public Property Width() As Integer
		Get
			Return _width
		End Get
		Set(ByVal Value As Integer)
			_width = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property Height() As Integer
		Get
			Return _height
		End Get
		Set(ByVal Value As Integer)
			_height = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property Left() As Integer
		Get
			Return _left
		End Get
		Set(ByVal Value As Integer)
			_left = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property Top() As Integer
		Get
			Return _top
		End Get
		Set(ByVal Value As Integer)
			_top = Value
		End Set
	End Property

	<Browsable(True)> _
	Public Property WindowState() As Integer
		Get
			Return _windowState
		End Get
		Set(ByVal Value As Integer)
			_windowState = Value
		End Set
	End Property

	''' <summary>
	''' A Nothing writer is returned as is without writing, and a real writer is returned after this
	''' section is written, so the caller's chain keeps one writer.
	''' </summary>
	Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter
		If Not writer Is Nothing Then
			writer = XmlUtilities.WriteProperties(writer, Me, prefix)
		End If
		Return writer
	End Function

	''' <summary>
	''' With a Nothing navigator nothing is read and every property keeps its value.
	''' </summary>
	Public Sub ReadProperties(ByVal navigator As XPath.XPathNavigator, ByVal prefix As String)
		If Not navigator Is Nothing Then
			XmlUtilities.ReadProperties(navigator, Me, prefix)
		End If
	End Sub

End Class

''' <summary>
''' Four expanded or collapsed flags, all True by default, saved and read under the section name the
''' caller passes.
''' </summary>
Public Class TreeViewFolders
	Private _folder1IsExpanded As Boolean = True
	<Browsable(True)> _
	Public Property Folder1IsExpanded() As Boolean
		Get
			Return _folder1IsExpanded
		End Get
		Set(ByVal Value As Boolean)
			_folder1IsExpanded = Value
		End Set
	End Property

	Private _folder2IsExpanded As Boolean = True
	<Browsable(True)> _
	Public Property Folder2IsExpanded() As Boolean
		Get
			Return _folder2IsExpanded
		End Get
		Set(ByVal Value As Boolean)
			_folder2IsExpanded = Value
		End Set
	End Property

	Private _folder3IsExpanded As Boolean = True
	<Browsable(True)> _
	Public Property Folder3IsExpanded() As Boolean
		Get
			Return _folder3IsExpanded
		End Get
		Set(ByVal Value As Boolean)
			_folder3IsExpanded = Value
		End Set
	End Property

	Private _folder4IsExpanded As Boolean = True
	<Browsable(True)> _
	Public Property Folder4IsExpanded() As Boolean
		Get
			Return _folder4IsExpanded
		End Get
		Set(ByVal Value As Boolean)
			_folder4IsExpanded = Value
		End Set
	End Property

	Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter
		If Not writer Is Nothing Then
			writer = XmlUtilities.WriteProperties(writer, Me, prefix)
		End If
		Return writer
	End Function

	Public Sub ReadProperties(ByVal navigator As XPath.XPathNavigator, ByVal prefix As String)
		If Not navigator Is Nothing Then
			XmlUtilities.ReadProperties(navigator, Me, prefix)
		End If
	End Sub

End Class

''' <summary>
''' Four on or off flags, each True by default, saved and read with the same writer-chaining pattern
''' under the caller's section name.
''' </summary>
Public Class MyPopTips
	Private _popTip1 As Boolean = True
	<Browsable(True)> _
	Public Property PopTip1() As Boolean
		Get
			Return _popTip1
		End Get
		Set(ByVal Value As Boolean)
			_popTip1 = Value
		End Set
	End Property

	Private _popTip2 As Boolean = True
	<Browsable(True)> _
	Public Property PopTip2() As Boolean
		Get
			Return _popTip2
		End Get
		Set(ByVal Value As Boolean)
			_popTip2 = Value
		End Set
	End Property

	Private _popTip3 As Boolean = True
	<Browsable(True)> _
	Public Property PopTip3() As Boolean
		Get
			Return _popTip3
		End Get
		Set(ByVal Value As Boolean)
			_popTip3 = Value
		End Set
	End Property

	Private _popTip4 As Boolean = True
	<Browsable(True)> _
	Public Property PopTip4() As Boolean
		Get
			Return _popTip4
		End Get
		Set(ByVal Value As Boolean)
			_popTip4 = Value
		End Set
	End Property

	Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter
		If Not writer Is Nothing Then
			writer = XmlUtilities.WriteProperties(writer, Me, prefix)
		End If
		Return writer
	End Function

	Public Sub ReadProperties(ByVal navigator As XPath.XPathNavigator, ByVal prefix As String)
		If Not navigator Is Nothing Then
			XmlUtilities.ReadProperties(navigator, Me, prefix)
		End If
	End Sub

End Class

''' <summary>
''' Four version numbers saved and loaded like any other settings section. Unqualified Version in
''' this file refers to this class, not to System.Version, which My.Application.Info.Version
''' returns.
''' </summary>
Public Class Version
	Private _major As Integer
	<Browsable(True)> _
	Public Property Major() As Integer
		Get
			Return _major
		End Get
		Set(ByVal Value As Integer)
			_major = Value
		End Set
	End Property

	Private _minor As Integer
	<Browsable(True)> _
	Public Property Minor() As Integer
		Get
			Return _minor
		End Get
		Set(ByVal Value As Integer)
			_minor = Value
		End Set
	End Property

	Private _build As Integer
	<Browsable(True)> _
	Public Property Build() As Integer
		Get
			Return _build
		End Get
		Set(ByVal Value As Integer)
			_build = Value
		End Set
	End Property

	Private _revision As Integer
	<Browsable(True)> _
	Public Property Revision() As Integer
		Get
			Return _revision
		End Get
		Set(ByVal Value As Integer)
			_revision = Value
		End Set
	End Property

	Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter
		If Not writer Is Nothing Then
			Me.Major = My.Application.Info.Version.Major
			Me.Minor = My.Application.Info.Version.Minor
			Me.Build = My.Application.Info.Version.Build
			Me.Revision = My.Application.Info.Version.Revision
			writer = XmlUtilities.WriteProperties(writer, Me, prefix)
		End If
		Return writer
	End Function

	Public Sub ReadProperties(ByVal navigator As XPath.XPathNavigator, ByVal prefix As String)
		If Not navigator Is Nothing Then
			XmlUtilities.ReadProperties(navigator, Me, prefix)
		End If
	End Sub
End Class

''' <summary>
''' Cloze editor options, saved and read under ClozeEditorSettings. Dispose only sets the disposed
''' flag, since this class holds nothing to release.
''' </summary>
Public Class ClozeEditorSettings
	Implements IDisposable
	''' <summary>
	''' Defaults to the text None; the value is kept as free text, and nothing in this class checks
	''' it.
	''' </summary>
	Private _clozeWordIncrement As String = "None"
	<Browsable(True)> _
	Public Property ClozeWordIncrement() As String
		Get
			Return _clozeWordIncrement
		End Get
		Set(ByVal Value As String)
			_clozeWordIncrement = Value
		End Set
	End Property

	''' <summary>
	''' The length is stored as text, default "5", so code that needs a number must parse it and
	''' handle text that is not numeric.
	''' </summary>
	Private _minimumWordLength As String = "5"
	<Browsable(True)> _
	Public Property MinimumWordLength() As String
		Get
			Return _minimumWordLength
		End Get
		Set(ByVal Value As String)
			_minimumWordLength = Value
		End Set
	End Property

	Private _numbered As Boolean
	<Browsable(True)> _
	Public Property Numbered() As Boolean
		Get
			Return _numbered
		End Get
		Set(ByVal Value As Boolean)
			_numbered = Value
		End Set
	End Property

	''' <summary>
	''' Empty by default; SpecificRemoveActive below is a separate flag that is saved alongside it.
	''' </summary>
	Private _specificRemove As String = String.Empty
	<Browsable(True)> _
	Public Property SpecificRemove() As String
		Get
			Return _specificRemove
		End Get
		Set(ByVal Value As String)
			_specificRemove = Value
		End Set
	End Property
	Private _specificRemoveActive As Boolean
	<Browsable(True)> _
	Public Property SpecificRemoveActive() As Boolean
		Get
			Return _specificRemoveActive
		End Get
		Set(ByVal Value As Boolean)
			_specificRemoveActive = Value
		End Set
	End Property

	Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter
		If Not writer Is Nothing Then
			writer = XmlUtilities.WriteProperties(writer, Me, prefix)
		End If
		Return writer
	End Function

	Public Sub ReadProperties(ByVal navigator As XPath.XPathNavigator, ByVal prefix As String)
		If Not navigator Is Nothing Then
			XmlUtilities.ReadProperties(navigator, Me, prefix)
		End If
	End Sub

#Region " IDisposable Support "
	' To detect redundant calls
	Private disposedValue As Boolean

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' There are no managed members to release; the method only records that Dispose ran.
		If Not disposedValue Then
			If disposing Then
			End If
		End If
		Me.disposedValue = True
	End Sub

	' Visual Basic adds a Dispose(...) method to allow you to release resources
	' when you are finished with an object.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean)
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class

''' <summary>
''' The single Numbered flag, default False, saved and read under DictationEditorSettings.
''' </summary>
Public Class DictationEditorSettings
	Implements IDisposable
	Private _numbered As Boolean
	<Browsable(True)> _
	Public Property Numbered() As Boolean
		Get
			Return _numbered
		End Get
		Set(ByVal Value As Boolean)
			_numbered = Value
		End Set
	End Property

	Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter
		If Not writer Is Nothing Then
			writer = XmlUtilities.WriteProperties(writer, Me, prefix)
		End If
		Return writer
	End Function

	Public Sub ReadProperties(ByVal navigator As XPath.XPathNavigator, ByVal prefix As String)
		If Not navigator Is Nothing Then
			XmlUtilities.ReadProperties(navigator, Me, prefix)
		End If
	End Sub

#Region " IDisposable Support "
	' To detect redundant calls
	Private disposedValue As Boolean

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' Nothing to release; only the disposed flag is set.
		If Not disposedValue Then
			If disposing Then
			End If
		End If
		Me.disposedValue = True
	End Sub

	' Visual Basic adds a Dispose(...) method to allow you to release resources
	' when you are finished with an object.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean)
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class

''' <summary>
''' Program-wide access point: every caller that goes through AppSettings shares one
''' ApplicationSettings instance.
''' </summary>
Public Module MySettings
	''' <summary>
	''' The constructor only sets defaults; nothing is read from disk until ReadProperties is called
	''' on this instance. Replacing it through the setter does not dispose the old one.
	''' </summary>
	Private _appSettings As New ApplicationSettings
	Public Property AppSettings() As ApplicationSettings
		Get
			Return _appSettings
		End Get
		Set(ByVal Value As ApplicationSettings)
			_appSettings = Value
		End Set
	End Property

	''' <summary>
	''' A System.Drawing.Printing.PrinterSettings object, separate from MyPrinterSettings, which
	''' saves only a printer name.
	''' </summary>
	Private _appPrinterSettings As New PrinterSettings
	Public Property AppPrinterSettings() As PrinterSettings
		Get
			Return _appPrinterSettings
		End Get
		Set(ByVal Value As PrinterSettings)
			_appPrinterSettings = Value
		End Set
	End Property

End Module

''' <summary>
''' Keeps only the printer name, empty by default, and always saves it under the fixed section name
''' PrinterSettings.
''' </summary>
Public Class MyPrinterSettings
	Private _printerName As String = String.Empty
	Public Property PrinterName() As String
		Get
			Return _printerName
		End Get
		Set(ByVal Value As String)
			_printerName = Value
		End Set
	End Property

	''' <summary>
	''' Takes no section name, unlike the other settings classes; the fixed PrinterSettings string
	''' is used both here and in ReadProperties.
	''' </summary>
	Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
		If Not writer Is Nothing Then
			writer = XmlUtilities.WriteProperties(writer, Me, "PrinterSettings")
		End If
		Return writer
	End Function

	''' <summary>
	''' With a Nothing navigator, PrinterName keeps its current value.
	''' </summary>
	Public Sub ReadProperties(ByVal navigator As XPath.XPathNavigator)
		If Not navigator Is Nothing Then
			XmlUtilities.ReadProperties(navigator, Me, "PrinterSettings")
		End If
	End Sub

End Class
