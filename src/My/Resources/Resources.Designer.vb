Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ZallaLor.VocabularyWF4.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        Friend ReadOnly Property _New() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_New", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property answerkeycheck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("answerkeycheck", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Arrow_Orange() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Arrow_Orange", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ArrowLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowLeft", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ArrowRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowRight", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Auto_Book_Search() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Auto_Book_Search", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Auto_Spell_Check() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Auto_Spell_Check", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property background() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("background", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Bad_Word_Filter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bad_Word_Filter", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BigPictureLite() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BigPictureLite", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property bigpicturelite_thumbnail() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bigpicturelite_thumbnail", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Bold1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bold1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Book_Search() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Book_Search", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Books() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Books", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BooksIndex() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BooksIndex", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property border() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("border", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Border_Thick_Outside() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Border_Thick_Outside", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Calendar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Calendar", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Collapse_All() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Collapse_All", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property CollateNo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CollateNo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property CollateYes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CollateYes", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Comment() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Comment", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Control_Label() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Control_Label", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Copy", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Copy16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Copy16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Cut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cut", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Cut16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cut16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property DB_First() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DB_First", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property DB_Last() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DB_Last", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property DB_Next() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DB_Next", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property DB_Previous() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DB_Previous", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property dbTable_Edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dbTable_Edit", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property dbTable_Edit16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dbTable_Edit16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Dictionary() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dictionary", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Dictionary16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dictionary16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Dot() As String
            Get
                Return ResourceManager.GetString("Dot", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Ellipsis2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ellipsis2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Execute() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Execute", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Expand_All() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Expand_All", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Export() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Export", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Export_Text() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Export_Text", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property faststart() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("faststart", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property FillDown2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FillDown2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Filter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Filter", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Filter32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Filter32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Folder_Closed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Folder_Closed", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Font() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Font", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Footer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Footer", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Formatting_Remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Formatting_Remove", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property forums() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("forums", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Forward() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Forward", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Header() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Header", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Help_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Help_2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Import_Text() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Import_Text", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Information1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Information1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Internet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Internet", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Italic1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Italic1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property LabelSearchTip() As String
            Get
                Return ResourceManager.GetString("LabelSearchTip", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property leastknow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("leastknow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Magic_Wand() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Magic_Wand", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property MesageCombineSentenceCollectionWithCurrentCollection() As String
            Get
                Return ResourceManager.GetString("MesageCombineSentenceCollectionWithCurrentCollection", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageAddRetrievedWordsToWordlist() As String
            Get
                Return ResourceManager.GetString("MessageAddRetrievedWordsToWordlist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageAlphabetCannotBeEmpty() As String
            Get
                Return ResourceManager.GetString("MessageAlphabetCannotBeEmpty", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageAnErrorOccurred() As String
            Get
                Return ResourceManager.GetString("MessageAnErrorOccurred", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageAppSettingsFileNotAccessed() As String
            Get
                Return ResourceManager.GetString("MessageAppSettingsFileNotAccessed", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageAppSettingsFileNotLoaded() As String
            Get
                Return ResourceManager.GetString("MessageAppSettingsFileNotLoaded", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageAppSettingsFileNotWrittenTo() As String
            Get
                Return ResourceManager.GetString("MessageAppSettingsFileNotWrittenTo", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageAProblemOccurredWhenSendingErrorReport() As String
            Get
                Return ResourceManager.GetString("MessageAProblemOccurredWhenSendingErrorReport", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageCancelWizard() As String
            Get
                Return ResourceManager.GetString("MessageCancelWizard", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageCannotOpenFileNotActualWorksheet() As String
            Get
                Return ResourceManager.GetString("MessageCannotOpenFileNotActualWorksheet", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageCannotOpenPicture() As String
            Get
                Return ResourceManager.GetString("MessageCannotOpenPicture", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageCannotOpenWorksheetFileDamaged() As String
            Get
                Return ResourceManager.GetString("MessageCannotOpenWorksheetFileDamaged", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageClipartFolderNotFound() As String
            Get
                Return ResourceManager.GetString("MessageClipartFolderNotFound", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageCloseOpenSpellCheckDialog() As String
            Get
                Return ResourceManager.GetString("MessageCloseOpenSpellCheckDialog", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageCloseTheCurrentCollection1() As String
            Get
                Return ResourceManager.GetString("MessageCloseTheCurrentCollection1", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageCloseTheCurrentCollection2() As String
            Get
                Return ResourceManager.GetString("MessageCloseTheCurrentCollection2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageCloseTheCurrentWordlist1() As String
            Get
                Return ResourceManager.GetString("MessageCloseTheCurrentWordlist1", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageCloseTheCurrentWordlist2() As String
            Get
                Return ResourceManager.GetString("MessageCloseTheCurrentWordlist2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageDeleteSelectedRows() As String
            Get
                Return ResourceManager.GetString("MessageDeleteSelectedRows", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageDictionaryCannotBeOpened() As String
            Get
                Return ResourceManager.GetString("MessageDictionaryCannotBeOpened", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageDictionaryDataFileCannotBeLocated() As String
            Get
                Return ResourceManager.GetString("MessageDictionaryDataFileCannotBeLocated", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageDoYouWantToSaveChanges() As String
            Get
                Return ResourceManager.GetString("MessageDoYouWantToSaveChanges", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageEnterANumberBetween() As String
            Get
                Return ResourceManager.GetString("MessageEnterANumberBetween", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageEpigraphCollectionFile1() As String
            Get
                Return ResourceManager.GetString("MessageEpigraphCollectionFile1", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageEpigraphCollectionFile2() As String
            Get
                Return ResourceManager.GetString("MessageEpigraphCollectionFile2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageEpigraphFileNotAccessible() As String
            Get
                Return ResourceManager.GetString("MessageEpigraphFileNotAccessible", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageEpigraphFileNotOpened() As String
            Get
                Return ResourceManager.GetString("MessageEpigraphFileNotOpened", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageErrorOccuredLoadingPrintPreview() As String
            Get
                Return ResourceManager.GetString("MessageErrorOccuredLoadingPrintPreview", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageFileCannotBeAccessed() As String
            Get
                Return ResourceManager.GetString("MessageFileCannotBeAccessed", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageFileCannotBeOpened() As String
            Get
                Return ResourceManager.GetString("MessageFileCannotBeOpened", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageFileCannotBeSaved() As String
            Get
                Return ResourceManager.GetString("MessageFileCannotBeSaved", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageFileHasChanged() As String
            Get
                Return ResourceManager.GetString("MessageFileHasChanged", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageFileMustBeAVocabularyWorksheet() As String
            Get
                Return ResourceManager.GetString("MessageFileMustBeAVocabularyWorksheet", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageFontSizeMsg() As String
            Get
                Return ResourceManager.GetString("MessageFontSizeMsg", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageIllegalFileNameCharacter() As String
            Get
                Return ResourceManager.GetString("MessageIllegalFileNameCharacter", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageIndexNotValid() As String
            Get
                Return ResourceManager.GetString("MessageIndexNotValid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageInsertionRowMustBeInEditMode() As String
            Get
                Return ResourceManager.GetString("MessageInsertionRowMustBeInEditMode", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageInternetBrowserCouldNotBeOpened() As String
            Get
                Return ResourceManager.GetString("MessageInternetBrowserCouldNotBeOpened", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageInvalidPrinterSettings() As String
            Get
                Return ResourceManager.GetString("MessageInvalidPrinterSettings", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageIsInvalid() As String
            Get
                Return ResourceManager.GetString("MessageIsInvalid", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageListCannotBeOpened() As String
            Get
                Return ResourceManager.GetString("MessageListCannotBeOpened", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageListInWrongFormat() As String
            Get
                Return ResourceManager.GetString("MessageListInWrongFormat", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageMailAppNotOpened() As String
            Get
                Return ResourceManager.GetString("MessageMailAppNotOpened", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageMayBeCorruptOrWrongFormat() As String
            Get
                Return ResourceManager.GetString("MessageMayBeCorruptOrWrongFormat", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageNoCommonSansSerifFont() As String
            Get
                Return ResourceManager.GetString("MessageNoCommonSansSerifFont", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageNoItemsToSave() As String
            Get
                Return ResourceManager.GetString("MessageNoItemsToSave", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageNoSearchCriteriaEntered() As String
            Get
                Return ResourceManager.GetString("MessageNoSearchCriteriaEntered", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageNotEnoughSpaceOnDiskToSaveWorksheet() As String
            Get
                Return ResourceManager.GetString("MessageNotEnoughSpaceOnDiskToSaveWorksheet", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageNoWordlistsSelectedForSearching() As String
            Get
                Return ResourceManager.GetString("MessageNoWordlistsSelectedForSearching", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageNoWordsSelected() As String
            Get
                Return ResourceManager.GetString("MessageNoWordsSelected", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageNoWordsToSave() As String
            Get
                Return ResourceManager.GetString("MessageNoWordsToSave", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageOperationCancelled() As String
            Get
                Return ResourceManager.GetString("MessageOperationCancelled", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageOriginalWordlistNotLocated() As String
            Get
                Return ResourceManager.GetString("MessageOriginalWordlistNotLocated", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessagePaperSizeNotSupported() As String
            Get
                Return ResourceManager.GetString("MessagePaperSizeNotSupported", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessagePictureCouldNotBeOpened() As String
            Get
                Return ResourceManager.GetString("MessagePictureCouldNotBeOpened", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessagePictureFileCannotBeFound() As String
            Get
                Return ResourceManager.GetString("MessagePictureFileCannotBeFound", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessagePrinterCannotBeAccessed() As String
            Get
                Return ResourceManager.GetString("MessagePrinterCannotBeAccessed", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessagePrinterIsNotDocumentLayoutPrinter() As String
            Get
                Return ResourceManager.GetString("MessagePrinterIsNotDocumentLayoutPrinter", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessagePrinterMustBeInstalled() As String
            Get
                Return ResourceManager.GetString("MessagePrinterMustBeInstalled", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessagePrinterMustBeInstalledForPrinterProperties() As String
            Get
                Return ResourceManager.GetString("MessagePrinterMustBeInstalledForPrinterProperties", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessagePrinterNotAvailable() As String
            Get
                Return ResourceManager.GetString("MessagePrinterNotAvailable", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessagePrinterPropertiesNotAccessed() As String
            Get
                Return ResourceManager.GetString("MessagePrinterPropertiesNotAccessed", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessagePrintError() As String
            Get
                Return ResourceManager.GetString("MessagePrintError", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSaveChangesToCollection() As String
            Get
                Return ResourceManager.GetString("MessageSaveChangesToCollection", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSaveChangesToCurrentDocument() As String
            Get
                Return ResourceManager.GetString("MessageSaveChangesToCurrentDocument", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSaveChangesToCurrentList() As String
            Get
                Return ResourceManager.GetString("MessageSaveChangesToCurrentList", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSaveChangesToCurrentTextDocument() As String
            Get
                Return ResourceManager.GetString("MessageSaveChangesToCurrentTextDocument", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSaveChangesToWordlist() As String
            Get
                Return ResourceManager.GetString("MessageSaveChangesToWordlist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSaveTheChanges() As String
            Get
                Return ResourceManager.GetString("MessageSaveTheChanges", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageScriptCannotBeEmpty() As String
            Get
                Return ResourceManager.GetString("MessageScriptCannotBeEmpty", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSelectAtLeastOneSearchDirection() As String
            Get
                Return ResourceManager.GetString("MessageSelectAtLeastOneSearchDirection", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSelectPrinter() As String
            Get
                Return ResourceManager.GetString("MessageSelectPrinter", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSelectTextFile() As String
            Get
                Return ResourceManager.GetString("MessageSelectTextFile", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSentenceCollectionFile1() As String
            Get
                Return ResourceManager.GetString("MessageSentenceCollectionFile1", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSentenceCollectionFile2() As String
            Get
                Return ResourceManager.GetString("MessageSentenceCollectionFile2", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSentenceCollectionNotAvailable() As String
            Get
                Return ResourceManager.GetString("MessageSentenceCollectionNotAvailable", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSpellCheckIsFinished() As String
            Get
                Return ResourceManager.GetString("MessageSpellCheckIsFinished", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageSpellingCheckComplete() As String
            Get
                Return ResourceManager.GetString("MessageSpellingCheckComplete", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageTextFileNotAvailable() As String
            Get
                Return ResourceManager.GetString("MessageTextFileNotAvailable", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageTheSearchPattern() As String
            Get
                Return ResourceManager.GetString("MessageTheSearchPattern", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageTheTextInThe() As String
            Get
                Return ResourceManager.GetString("MessageTheTextInThe", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageToPlaceAllWordsGenerateNewCrossword() As String
            Get
                Return ResourceManager.GetString("MessageToPlaceAllWordsGenerateNewCrossword", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageUnableToOpen() As String
            Get
                Return ResourceManager.GetString("MessageUnableToOpen", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageValueNotWithinPageRange() As String
            Get
                Return ResourceManager.GetString("MessageValueNotWithinPageRange", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageWordlistCannotBeOpened() As String
            Get
                Return ResourceManager.GetString("MessageWordlistCannotBeOpened", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageWordlistNotAvailable() As String
            Get
                Return ResourceManager.GetString("MessageWordlistNotAvailable", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageWordsLstedBelowCouldNotBePlacedInCrossword() As String
            Get
                Return ResourceManager.GetString("MessageWordsLstedBelowCouldNotBePlacedInCrossword", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageWordsLstedBelowCouldNotBePlacedInWordSearch() As String
            Get
                Return ResourceManager.GetString("MessageWordsLstedBelowCouldNotBePlacedInWordSearch", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageWordsPlacedInCrossword() As String
            Get
                Return ResourceManager.GetString("MessageWordsPlacedInCrossword", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageWordsPlacedInFramework() As String
            Get
                Return ResourceManager.GetString("MessageWordsPlacedInFramework", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageWordsPlacedInWordSearch() As String
            Get
                Return ResourceManager.GetString("MessageWordsPlacedInWordSearch", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageWorksheetCouldNotBeOpened() As String
            Get
                Return ResourceManager.GetString("MessageWorksheetCouldNotBeOpened", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageWorksheetDataCouldNotBeAccessed() As String
            Get
                Return ResourceManager.GetString("MessageWorksheetDataCouldNotBeAccessed", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageWorksheetDataCouldNotBeSaved() As String
            Get
                Return ResourceManager.GetString("MessageWorksheetDataCouldNotBeSaved", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageWorksheetNameAlreadyOpen() As String
            Get
                Return ResourceManager.GetString("MessageWorksheetNameAlreadyOpen", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property MessageXMLWarning() As String
            Get
                Return ResourceManager.GetString("MessageXMLWarning", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property mylinepixel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mylinepixel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Navigate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Navigate", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property No_Entry() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("No_Entry", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Notepad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Notepad", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Notepad32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Notepad32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Open", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Open32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Open32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Page_Setup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Page_Setup", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Paste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Paste", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Paste16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Paste16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Pipe() As String
            Get
                Return ResourceManager.GetString("Pipe", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Preview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Preview", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Print() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Print", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Print_Options() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Print_Options", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property QuestionMark() As String
            Get
                Return ResourceManager.GetString("QuestionMark", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Random() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Random", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Random2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Random2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Redo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Redo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Refresh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Refresh", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Refresh16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Refresh16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Research() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Research", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Save", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Save_Global() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Save_Global", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property tornerixlogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tornerixlogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Script() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Script", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Search() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Search", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property select_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("select_all", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Sort_A_to_Z() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sort_A_to_Z", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Space() As String
            Get
                Return ResourceManager.GetString("Space", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Spell_Check() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Spell_Check", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Spell_Check16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Spell_Check16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ST100024() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ST100024", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property StartPage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StartPage", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property StartPageClickActivityButton() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StartPageClickActivityButton", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Styles() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Styles", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Subscript1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Subscript1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Superscript1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Superscript1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Synchronise() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Synchronise", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Table_Delete_Row() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Table_Delete_Row", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Table_Insert_Row_Above() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Table_Insert_Row_Above", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Text_Tool() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Text_Tool", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property TextAbout() As String
            Get
                Return ResourceManager.GetString("TextAbout", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextAllPages() As String
            Get
                Return ResourceManager.GetString("TextAllPages", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextAlphabeticalOrder() As String
            Get
                Return ResourceManager.GetString("TextAlphabeticalOrder", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextAlphabetSoup() As String
            Get
                Return ResourceManager.GetString("TextAlphabetSoup", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextAnd() As String
            Get
                Return ResourceManager.GetString("TextAnd", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextCloze() As String
            Get
                Return ResourceManager.GetString("TextCloze", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextCompanyEmail() As String
            Get
                Return ResourceManager.GetString("TextCompanyEmail", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextCompanyWebsite() As String
            Get
                Return ResourceManager.GetString("TextCompanyWebsite", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextCrossword() As String
            Get
                Return ResourceManager.GetString("TextCrossword", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextCryptogram() As String
            Get
                Return ResourceManager.GetString("TextCryptogram", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextDecoding() As String
            Get
                Return ResourceManager.GetString("TextDecoding", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextDeleteThe() As String
            Get
                Return ResourceManager.GetString("TextDeleteThe", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextFramework() As String
            Get
                Return ResourceManager.GetString("TextFramework", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextHiddenLetters() As String
            Get
                Return ResourceManager.GetString("TextHiddenLetters", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextLetterPatterns() As String
            Get
                Return ResourceManager.GetString("TextLetterPatterns", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextLined() As String
            Get
                Return ResourceManager.GetString("TextLined", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextMagicSquare() As String
            Get
                Return ResourceManager.GetString("TextMagicSquare", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextMatching() As String
            Get
                Return ResourceManager.GetString("TextMatching", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextMiscellaneous() As String
            Get
                Return ResourceManager.GetString("TextMiscellaneous", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextMissingLetters() As String
            Get
                Return ResourceManager.GetString("TextMissingLetters", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextMissingWords() As String
            Get
                Return ResourceManager.GetString("TextMissingWords", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextMultipleChoice() As String
            Get
                Return ResourceManager.GetString("TextMultipleChoice", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextNone() As String
            Get
                Return ResourceManager.GetString("TextNone", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextPipe() As String
            Get
                Return ResourceManager.GetString("TextPipe", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextPunctuation() As String
            Get
                Return ResourceManager.GetString("TextPunctuation", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextScrambledSentences() As String
            Get
                Return ResourceManager.GetString("TextScrambledSentences", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextSentence() As String
            Get
                Return ResourceManager.GetString("TextSentence", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextSentenceCollectionQuestion() As String
            Get
                Return ResourceManager.GetString("TextSentenceCollectionQuestion", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextSpelling() As String
            Get
                Return ResourceManager.GetString("TextSpelling", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextSpiral() As String
            Get
                Return ResourceManager.GetString("TextSpiral", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextTab() As String
            Get
                Return ResourceManager.GetString("TextTab", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextText() As String
            Get
                Return ResourceManager.GetString("TextText", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextTextEditor() As String
            Get
                Return ResourceManager.GetString("TextTextEditor", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextTextFileQuestion() As String
            Get
                Return ResourceManager.GetString("TextTextFileQuestion", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextToEstablishStringHeight() As String
            Get
                Return ResourceManager.GetString("TextToEstablishStringHeight", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextWordJumbles() As String
            Get
                Return ResourceManager.GetString("TextWordJumbles", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextWordLinks() As String
            Get
                Return ResourceManager.GetString("TextWordLinks", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextWordlist() As String
            Get
                Return ResourceManager.GetString("TextWordlist", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextWordlistQuestion() As String
            Get
                Return ResourceManager.GetString("TextWordlistQuestion", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextWordSearch() As String
            Get
                Return ResourceManager.GetString("TextWordSearch", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property TextWordShapes() As String
            Get
                Return ResourceManager.GetString("TextWordShapes", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Thesaurus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Thesaurus", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Tick_Red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Tick_Red", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Tip() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Tip", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Title_Group_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Title_Group_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Title_Group_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Title_Group_4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property titleschoolhouseonline2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("titleschoolhouseonline2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property titlezentato() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("titlezentato", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property titlezentato2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("titlezentato2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property tutorials() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tutorials", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Underline1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Underline1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Undo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Undo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property unselect_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("unselect_all", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Users_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Users_2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property View_Web_Layout() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("View_Web_Layout", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Warning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Warning", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property website() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("website", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Window_Next() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Window_Next", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Wizard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Wizard", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Wizard32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Wizard32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property wizardsplash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wizardsplash", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Word_Wrap() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Word_Wrap", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property XmlCommentEmail() As String
            Get
                Return ResourceManager.GetString("XmlCommentEmail", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property XmlCommentWarning() As String
            Get
                Return ResourceManager.GetString("XmlCommentWarning", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property XmlCommentWebsite() As String
            Get
                Return ResourceManager.GetString("XmlCommentWebsite", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Zoom_In() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Zoom_In", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Zoom_Out() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Zoom_Out", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
