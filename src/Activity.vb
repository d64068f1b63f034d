Option Strict On
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.ComponentModel
Imports VisualHint.SmartPropertyGrid


''' <summary>
''' Base for every worksheet activity. Subclasses supply the display control, activity content
''' drawing, legacy loading, grid refresh, closing and tests. This class owns the page list,
''' header, footer, title group and print document, and holds the common save, load, print and
''' export paths.
''' </summary>
Public MustInherit Class Activity
    Implements IDisposable

    ''' <summary>
    ''' When True, the PrintPage handler steps two pages at a time for odd-only or even-only
    ''' printing.
    ''' </summary>
    Private m_EvenOrOddPages As Boolean
    ''' <summary>
    ''' Zero-based index into Pages of the next page the PrintPage handler draws. It is set just
    ''' before each Print call and reset to 0 when a job ends.
    ''' </summary>
    Private m_PrintPageCount As Integer
    ''' <summary>
    ''' Chooses worksheet or answer key for the print job in progress; the PrintPage handler
    ''' passes it on as drawKey.
    ''' </summary>
    Private m_PrintKey As Boolean
    ''' <summary>
    ''' Filled by GetDocumentVersion on each ReadProperties. Elements missing from a file leave
    ''' the values from the previous load in place.
    ''' </summary>
    Private m_OpenedDocumentVersion As New DocumentVersion
    ''' <summary>
    ''' Set by the progress form's cancel event and polled by ExportPdf between pages.
    ''' ExportAsPdf clears it before each export.
    ''' </summary>
    Private m_ExportCanceled As Boolean
    Public WithEvents MyPrintDocument As New System.Drawing.Printing.PrintDocument

    Delegate Function AddNewPageDelegate() As Table


#Region " Declarations "

    Private _activityDataTable As New Table
    Private _openedFromLegacyFile As Boolean
    Private _propertyExpansion As New PropertyExpansion
    ''' <summary>
    ''' 850 x 1100 matches the fallback in SetPageDimensions. It is in PaperSize units,
    ''' hundredths of an inch, so this is an 8.5 x 11 inch portrait page until the printer
    ''' settings are applied.
    ''' </summary>
    Private _boundsWidth As Integer = 850
    Private _boundsHeight As Integer = 1100
    Private _showAnswerKey As Boolean
    Private _pageGraphics As System.Drawing.Graphics

    Private _documentPageSettings As New MyPageSettings
    Private _myHeaderProperties As New HeaderProperties
    Private _myFooterProperties As New FooterProperties
    Private _myBorderProperties As New BorderProperties
    Private _myBackgroundProperties As New BackgroundProperties

    Private _myHeader As New Header
    Private _myFooter As New Footer
    Private _myTitleGroupProperties As New TitleGroupProperties
    Private _myTitleGroup As New TitleGroup

    Private _index As Integer
    Private _key As String = String.Empty
    Private _activityIsDirty As Boolean
    Private _activityName As String = String.Empty
    Private _activityTitle As String = String.Empty
    Private _activityType As String = String.Empty
    Private _activityFilePath As String = String.Empty
    Private _activityFileName As String = String.Empty

    Private _objPages As New PageCollection
    Private _zoom As Decimal = 0.6D
    Private _currentPage As Integer
    Private _okToPrintForEvaluation As Boolean


#End Region

#Region " Properties "

    Public MustOverride Function AcquireDisplay() As System.Windows.Forms.UserControl
    Public MustOverride Function AcquireDisplayWidth() As Single
    Public MustOverride Function AcquireDisplayHeight() As Single

    Public Property ActivityDataTable() As Table
        Get
            Return _activityDataTable
        End Get
        Set(ByVal Value As Table)
            _activityDataTable = Value
        End Set
    End Property

    Public Property OpenedFromLegacyFile() As Boolean
        Get
            Return _openedFromLegacyFile
        End Get
        Set(ByVal Value As Boolean)
            _openedFromLegacyFile = Value
        End Set
    End Property

    Public Property PropertyExpansion() As PropertyExpansion
        Get
            Return _propertyExpansion
        End Get
        Set(ByVal value As PropertyExpansion)
            _propertyExpansion = value
        End Set
    End Property

    Public Property BoundsWidth() As Integer
        Get
            Return _boundsWidth
        End Get
        Set(ByVal Value As Integer)
            _boundsWidth = Value
        End Set
    End Property

    Public Property BoundsHeight() As Integer
        Get
            Return _boundsHeight
        End Get
        Set(ByVal Value As Integer)
            _boundsHeight = Value
        End Set
    End Property

    Public Property ShowAnswerKey() As Boolean
        Get
            Return _showAnswerKey
        End Get
        Set(ByVal Value As Boolean)
            _showAnswerKey = Value
        End Set
    End Property

    Public Property PageGraphics() As System.Drawing.Graphics
        Get
            Return _pageGraphics
        End Get
        Set(ByVal value As System.Drawing.Graphics)
            _pageGraphics = value
        End Set
    End Property

    Public Property DocumentPageSettings() As MyPageSettings
        Get
            Return _documentPageSettings
        End Get
        Set(ByVal value As MyPageSettings)
            _documentPageSettings = value
        End Set
    End Property

    Public Property MyHeaderProperties() As HeaderProperties
        Get
            Return _myHeaderProperties
        End Get
        Set(ByVal value As HeaderProperties)
            _myHeaderProperties = value
        End Set
    End Property

    Public Property MyFooterProperties() As FooterProperties
        Get
            Return _myFooterProperties
        End Get
        Set(ByVal value As FooterProperties)
            _myFooterProperties = value
        End Set
    End Property

    Public Property MyBorderProperties() As BorderProperties
        Get
            Return _myBorderProperties
        End Get
        Set(ByVal value As BorderProperties)
            _myBorderProperties = value
        End Set
    End Property

    Public Property MyBackgroundProperties() As BackgroundProperties
        Get
            Return _myBackgroundProperties
        End Get
        Set(ByVal value As BackgroundProperties)
            _myBackgroundProperties = value
        End Set
    End Property

    Public Property MyHeader() As Header
        Get
            Return _myHeader
        End Get
        Set(ByVal value As Header)
            _myHeader = value
        End Set
    End Property

    Public Property MyFooter() As Footer
        Get
            Return _myFooter
        End Get
        Set(ByVal value As Footer)
            _myFooter = value
        End Set
    End Property

    Public Property MyTitleGroupProperties() As TitleGroupProperties
        Get
            Return _myTitleGroupProperties
        End Get
        Set(ByVal value As TitleGroupProperties)
            _myTitleGroupProperties = value
        End Set
    End Property

    Public Property MyTitleGroup() As TitleGroup
        Get
            Return _myTitleGroup
        End Get
        Set(ByVal value As TitleGroup)
            _myTitleGroup = value
        End Set
    End Property

    <Browsable(False)> _
    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal Value As Integer)
            _index = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property Key() As String
        Get
            Return _key
        End Get
        Set(ByVal Value As String)
            _key = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property ActivityIsDirty() As Boolean
        Get
            Return _activityIsDirty
        End Get
        Set(ByVal Value As Boolean)
            _activityIsDirty = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property ActivityName() As String
        Get
            Return _activityName
        End Get
        Set(ByVal Value As String)
            _activityName = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property ActivityTitle() As String
        Get
            Return _activityTitle
        End Get
        Set(ByVal Value As String)
            _activityTitle = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property ActivityType() As String
        Get
            Return _activityType
        End Get
        Set(ByVal Value As String)
            _activityType = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property ActivityFilePath() As String
        Get
            Return _activityFilePath
        End Get
        Set(ByVal Value As String)
            _activityFilePath = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property ActivityFileName() As String
        Get
            Return _activityFileName
        End Get
        Set(ByVal Value As String)
            _activityFileName = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property Pages() As PageCollection
        Get
            Return _objPages
        End Get
    End Property

    <Browsable(False)> _
    Public Property Zoom() As Decimal
        Get
            Return _zoom
        End Get
        Set(ByVal value As Decimal)
            _zoom = value
        End Set
    End Property

    <Browsable(False)> _
    Public Property CurrentPage() As Integer
        Get
            Return _currentPage
        End Get
        Set(ByVal Value As Integer)
            _currentPage = Value
        End Set
    End Property

    Public Property OkToPrintForEvaluation() As Boolean
        Get
            Return _okToPrintForEvaluation
        End Get
        Set(ByVal value As Boolean)
            _okToPrintForEvaluation = value
        End Set
    End Property

#End Region

#Region " Common Text Properties "

    Private _titleText As String = "Vocabulary Challenge"
    ''' <summary>Gets or sets the title text that is displayed above the activity.</summary>
    ''' <value>The title text.</value>
    ''' <remarks></remarks>
    <Browsable(True)> _
    Public Property TitleText() As String
        Get
            Return _titleText
        End Get
        Set(ByVal Value As String)
            ' Unlike the instructions and epigraph setters, this one does not accept Nothing,
            ' because the length is read before any check. Longer titles keep only their first
            ' 200 characters; 250 characters in means 200 kept.
            Dim length = Value.Length()
            If (length > 200) Then
                _titleText = Value.Substring(0, 200)
            Else
                _titleText = Value
            End If

            ' MyTitleGroupProperties is what AddPage hands to the title group build, so the
            ' trimmed text is copied there as well.
            MyTitleGroupProperties.Title.TitleText = _titleText
        End Set
    End Property

    Private _instructionsText As String = "Complete the activity."
    ''' <summary>Gets or sets the instructions text that is displayed immediately below the title.</summary>
    ''' <value>The instructions text.</value>
    <Editor(GetType(InstructionsEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    Browsable(True)> _
    Public Property InstructionsText() As String
        Get
            Return _instructionsText
        End Get
        Set(ByVal Value As String)
            ' Nothing leaves both the field and the title group properties unchanged. Text
            ' over 1000 characters keeps its first 1000.
            If Not Value Is Nothing Then
                Dim length = Value.Length()
                If (length > 1000) Then
                    _instructionsText = Value.Substring(0, 1000)
                Else
                    _instructionsText = Value
                End If

                MyTitleGroupProperties.Instructions.InstructionsText = _instructionsText
            End If
        End Set
    End Property

    ''' <summary>Gets or sets the text that appears below the instructions at the top of the page.</summary>
    ''' <value>The epigraph text.</value>
    ''' <remarks></remarks>
    <Editor(GetType(EpigraphSelectorDialog), GetType(System.Drawing.Design.UITypeEditor)), Browsable(True)> _
    Public Property EpigraphText() As String
        Get
            Return _epigraphText
        End Get
        Set(ByVal Value As String)
            ' Same rule as the instructions: Nothing is ignored, and the text is capped at
            ' 1000 characters before it reaches MyTitleGroupProperties.Epigraph.
            If Not Value Is Nothing Then
                Dim length = Value.Length()
                If (length > 1000) Then
                    _epigraphText = Value.Substring(0, 1000)
                Else
                    _epigraphText = Value
                End If

                MyTitleGroupProperties.Epigraph.Text = _epigraphText
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only a starting value. Initiate without a file replaces it through GetNewQuotation
    ''' whenever the epigraph file can be read.
    ''' </summary>
    Private _epigraphText As String = "You have brains in your head. You have feet in your shoes. You can steer yourself any direction you choose. - Dr. Seuss, ""Oh, the Places You'll Go!"""


    Private _titleGroupEditor As String = String.Empty
    <TypeConverter(GetType(GenericTypeConverter))> _
    Public Property TitleGroupEditor() As String
        Get
            Return _titleGroupEditor
        End Get
        Set(ByVal value As String)
            ' The grid row exists only to host the button that opens the title group editor.
            ' Whatever the grid writes back is discarded, so the value always stays empty.
            value = String.Empty
            _titleGroupEditor = value
        End Set
    End Property

    Private _bottomPadding As Integer = 25
    ''' <summary>
    ''' The validator limits grid input to 5 through 400. The setter itself does not clamp, so
    ''' values assigned in code are stored as given.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 400)> _
    <Browsable(True)> _
    Public Property BottomPadding() As Integer
        Get
            Return _bottomPadding
        End Get
        Set(ByVal value As Integer)
            _bottomPadding = value
        End Set
    End Property

    ''' <summary>
    ''' Builds and registers the initial property grid categories and properties.
    ''' </summary>
    ''' <param name="propGrid">The property grid to extend with the new properties.</param>
    ''' <returns>
    ''' A reference to propGrid.
    ''' </returns>
    ''' <exception cref="ArgumentNullException">
    ''' 	<paramref>propGrid</paramref> is <b>nothing</b>.
    ''' </exception>
    Public Function GetInitialProperties( _
        ByVal propGrid As PropertyGrid) As PropertyGrid

        ' The rows below bind to this object's properties by name, so "TitleText",
        ' "InstructionsText", "EpigraphText" and "TitleGroupEditor" must keep matching the
        ' property names above.
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        'create top-level categories
        Dim pe As PropertyEnumerator = Nothing
        Dim pe1 As PropertyEnumerator = Nothing

        pe = propGrid.AppendRootCategory( _
            1, _
            "Title Group")
        pe.Property.Tag = PropertyTagEnumeration.Category

        pe1 = propGrid.AppendProperty( _
            pe, _
            1, _
            "Title", _
            Me, _
            "TitleText", _
            "")
        pe1.Property.Tag = PropertyTagEnumeration.Refresh1
        pe1.Property.Comment = "Sets the text for the title field."

        pe1 = propGrid.AppendProperty( _
            pe, _
            1, _
            "Instructions", _
            Me, _
            "InstructionsText", _
            "")
        pe1.Property.Tag = PropertyTagEnumeration.Refresh1
        pe1.Property.Comment = "Determines the text for the instructions. For longer instructions, click the ellipsis button " & _
            "to display the text editor."

        pe1 = propGrid.AppendProperty( _
            pe, _
            1, _
            "Epigraph", _
            Me, _
            "EpigraphText", _
            "")
        pe1.Property.Tag = PropertyTagEnumeration.Refresh1
        pe1.Property.Comment = "Determines the text for the epigraph. To select a different epigraph, click the ellipsis button " & _
            "to display the Epigraph Selector."

        pe1 = propGrid.AppendProperty( _
            pe, _
            8, _
            "More Options...", _
            Me, _
            "TitleGroupEditor", _
            "")
        pe1.Property.Feel = propGrid.GetRegisteredFeel("editbutton")
        pe1.Property.Tag = PropertyTagEnumeration.Refresh1
        pe1.Property.Comment = "Additional title group options. Press the ellipsis button to open the editor."
        Return propGrid
    End Function

    ''' <summary>Opens the Title Group Property Editor.</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Friend Sub OnEditTitleGroup(ByVal sender As Object, ByVal e As Events.EditEventArgs)
        FormWorkspace.OpenTitleGroupDialog()
    End Sub

    Friend Sub OnExerciseSetGenerate(ByVal sender As Object, ByVal e As Events.MyEventArgs)
        Regenerate()
    End Sub

    Friend Sub OnDocumentRefresh(ByVal sender As Object, ByVal e As Events.RefreshEventArgs)
        Refresh(e.Level)
    End Sub


#End Region

#Region " MustOverride Declarations "

    ''' <summary>Gets or sets the properties displayed in the property grid.</summary>
    ''' <param name="propGrid"></param>
    ''' <remarks></remarks>
    Public Overridable Sub GetProperties(ByVal propGrid As PropertyGrid)
    End Sub

    ''' <summary>Applies a font change to all properties that use the FontCollection.</summary>
    ''' <remarks></remarks>
    Public Overridable Sub ApplyFontChange(ByVal newFont As System.Drawing.Font)
        ' Overrides that add fonts of their own should still call this so the header, footer
        ' and title group follow the new font.
        MyHeaderProperties.ApplyFontChange(newFont)
        MyFooterProperties.ApplyFontChange(newFont)
        MyTitleGroupProperties.ApplyFontChange(newFont)
    End Sub

    ''' <summary>Returns a reference to the originating property grid.</summary>
    ''' <returns></returns>
    ''' <remarks>Returns null or nothing because the PropertyGrid is specific to the implementing class.</remarks>
    Protected Overridable Function AcquirePropertyGrid() As PropertyGrid
        ' Callers must allow for Nothing unless a subclass overrides this.
        Return Nothing
    End Function

    ''' <summary>Initiates the new worksheet properties when a new activity is opened.</summary>
    ''' <remarks></remarks>
    Public Overridable Sub Initiate()
        Dim myFilePath As String
        ' The settings file is named after the activity, so ActivityName "Crossword" gives
        ' crossword.xml in the application data folder. SaveActivitySettings and
        ' LoadActivityData build the same path, and all three expressions must stay identical
        ' for settings to round-trip.
        Dim folder As String = FolderFileUtilities.AcquireApplicationDataFolder()
        myFilePath = folder & "\" & ActivityName.ToLower(System.Globalization.CultureInfo.CurrentCulture) & ".xml"

        If IO.File.Exists(myFilePath) Then
            ' True loads settings only, which also keeps XML errors in this file silent.
            LoadActivitySettings(myFilePath, True)
        End If

        ' This runs after the load, so a fresh random epigraph replaces the one saved with the
        ' settings.
        GetNewQuotation()
        ' This comes last because it reads DocumentPageSettings, which the load may just have
        ' filled.
        SetPrinterAndPageSettings()
    End Sub

    Public Overridable Sub Initiate(ByVal filePath As String, ByVal version As Integer)
        ' An opened document keeps its saved epigraph, since no new quotation is drawn here.
        ' Version 3 files go to the legacy loader.
        ActivityFilePath = filePath
        ActivityTitle = Path.GetFileName(filePath)
        LoadActivitySettings(filePath, False, version)
        SetPrinterAndPageSettings()
    End Sub

    Public Overridable Sub Initiate(ByVal options As WizardOptions)
        Dim myFilePath As String = String.Empty
        Dim folder As String = FolderFileUtilities.AcquireApplicationDataFolder()
        myFilePath = folder & "\" & ActivityName.ToLower(System.Globalization.CultureInfo.CurrentCulture) & ".xml"

        If IO.File.Exists(myFilePath) Then
            LoadActivitySettings(myFilePath, True)
        End If

        ' Set after the settings load so the wizard title wins. It goes straight to
        ' MyTitleGroupProperties, so the TitleText field and its 200-character limit are not
        ' involved.
        MyTitleGroupProperties.Title.TitleText = options.WorksheetTitle

        GetNewQuotation()
        SetPrinterAndPageSettings()
    End Sub

    Public Overridable Sub SelectDataFile(ByVal name As String)

    End Sub

    ''' <summary>Initiates the generation of the original exercise set.</summary>
    ''' <remarks></remarks>
    Public Overridable Sub GenerateOriginal()

    End Sub

    Public Overridable Sub GenerateFromFile()

    End Sub

    Public Overridable Sub Regenerate()

    End Sub

    Public Overridable Sub Refresh(ByVal level As Integer)

    End Sub

    Public Overridable Sub Update()

    End Sub

    Public Overridable Sub BadWordCheck()
    End Sub

    ''' <summary>Save the common document settings for all active documents.</summary>
    ''' <param name="writer"></param>
    ''' <returns>Returns the writer.</returns>
    ''' <remarks></remarks>
    Public Overridable Function WriteProperties(ByVal writer As Xml.XmlTextWriter, _
        ByVal saveSettingsOnly As Boolean) As Xml.XmlTextWriter
        ' SaveDocument calls this last, inside the open Document element. Overrides append
        ' their own elements and may leave out worksheet data when saveSettingsOnly is True.
        Return writer
    End Function

    ''' <summary>Notifies if an answer key was requested.</summary>
    ''' <returns>Returns if an answer key was requested.</returns>
    ''' <remarks>Returns Nothing.</remarks>
    Public Overridable Function IsAnswerKeyImage() As String
        Return Nothing
    End Function

    ''' <summary>Draws the current page without refreshing the page settings before finally drawing the page.</summary>
    ''' <remarks></remarks>
    Public Overridable Sub DrawPage()

    End Sub

    ''' <summary>Redraws the current page that was disposed of during a printer change.</summary>
    ''' <remarks></remarks>
    Public Overridable Sub RedrawPage()

    End Sub

    ''' <summary>Refresh associated data files after a restructuring parameter is changed.</summary>
    ''' <remarks></remarks>
    Public Overridable Sub RefreshDataFiles()

    End Sub

    Public Overridable Sub Draw(ByVal pageNumber As Integer, _
                           ByVal graphics As System.Drawing.Graphics, _
                           ByVal leftOffset As Integer, _
                           ByVal topOffset As Integer, _
                           ByVal zoom As Single, _
                           ByVal drawKey As Boolean, _
                           ByVal stringFormat As System.Drawing.StringFormat)

    End Sub

    Public Overridable Sub DrawPdf(ByVal pageNumber As Integer, _
        ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, _
        ByVal drawKey As Boolean)

    End Sub

    ''' <summary>
    ''' The empty base returns False, and ReadProperties ignores the result.
    ''' </summary>
    Public Overridable Function ReadDocumentProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, _
        ByVal loadSettingsOnly As Boolean) As Boolean

    End Function

    Public Overridable Sub SelectDataFileForTesting()

    End Sub

#End Region

#Region " Text Property Related Subroutines "

    ''' <summary>
    ''' Gets a new quotation from the file.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub GetNewQuotation()
        Dim quotation As String
        Dim filePath As String = FolderFileUtilities.AcquireEpigraphsFilePath()
        ' A missing or unreadable epigraph file only shows a message, and the current epigraph
        ' stays.
        If IO.File.Exists(filePath) = False Then
            Utilities.ShowInfoMessage(My.Resources.ResourceManager.GetString("MessageEpigraphFileNotAccessible"))
            Return
        End If

        Dim quotations As ArrayList = XmlUtilities.GetSentenceCollection(filePath, "Epigraphs")
        If quotations Is Nothing Then
            Utilities.ShowInfoMessage(My.Resources.ResourceManager.GetString("MessageEpigraphFileNotAccessible"))
            Return
        End If

        ' An epigraph file with no entries clears the epigraph rather than keeping the old
        ' one.
        quotation = String.Empty
        If quotations.Count <> 0 Then
            Dim myRandom As New Random
            ' Next's upper bound is exclusive, so with 12 quotations the index runs from 0 to
            ' 11.
            Dim myValue As Integer = myRandom.Next(quotations.Count)
            quotation = CStr(quotations.Item(myValue))
        End If

        EpigraphText = quotation
    End Sub

#End Region

#Region " Page Related Subroutines "

    ''' <summary>Adds a new page and returns the page's work area.</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddNewPage() As Table
        AddPage()
        ' AddPage appends, so the new page is the last one; with two pages already present, it
        ' gets index 2.
        Dim i As Integer = Pages.Count - 1
        SetWorkArea(i)
        Return Pages.Item(i).WorkArea
    End Function

    ''' <summary>Clears pages collection, adds a new page and adjusts the work area.</summary>
    ''' <remarks></remarks>
    Public Sub SetupDocument()
        'destroy all the pages and start again with one

        Pages.Clear()
        ' Always leaves exactly one page, page 0, which is the only page that gets the title
        ' group.
        AddPage()
        Dim i As Integer = Pages.Count - 1
        SetWorkArea(i)
    End Sub

    Private Sub SetWorkArea(ByVal pageNumber As Integer)
        'set work area
        Dim myPage As Page
        myPage = Pages.Item(pageNumber)
        With myPage.WorkArea
            ' The work area is what is left of the page after header, title group and footer.
            ' For example, page Top 100 and Height 900, with header 40, title group 200 and
            ' footer 30, gives work area Top 340 and Height 630.
            .Top = myPage.Top + myPage.HeaderHeight + myPage.TitleGroupHeight
            .Height = myPage.Height - myPage.HeaderHeight - myPage.TitleGroupHeight - myPage.FooterHeight
            .Width = myPage.Width
            .Left = myPage.Left
        End With
    End Sub

    Public Sub AddPage()
        Dim myPage As Page

        ' The page number is taken before Pages.Add, so it equals the zero-based index the
        ' page will have.
        myPage = New Page(Pages.Count)

        'page initiates its work area
        myPage.Top = MyPrintDocument.DefaultPageSettings.Margins.Top
        myPage.Left = MyPrintDocument.DefaultPageSettings.Margins.Left
        ' The page rectangle is the bounds minus the print document margins. For example,
        ' bounds of 850 x 1100 with 100 on every side give Left 100, Top 100, Width 650 and
        ' Height 900.
        myPage.Height = BoundsHeight - MyPrintDocument.DefaultPageSettings.Margins.Top _
            - MyPrintDocument.DefaultPageSettings.Margins.Bottom
        myPage.Width = BoundsWidth - MyPrintDocument.DefaultPageSettings.Margins.Left _
            - MyPrintDocument.DefaultPageSettings.Margins.Right

        ' Pages.Count + 1 is the one-based number of the page being built, because the page is
        ' not added until the end. With StartPage 2, the first page gets no header and every
        ' later page gets one. The footer below follows the same rule.
        If MyHeaderProperties.StartPage <= (Pages.Count + 1) Then
            ' MyHeader itself is rebuilt and passed for each page, whereas the title group
            ' below is passed as a clone.
            MyHeader.Build(myPage.Left, myPage.Top, myPage.Width, MyHeaderProperties)
            myPage.AddHeader(MyHeader)
        End If

        If myPage.PageNumber = 0 Then
            ' This runs after the header is added, so HeaderHeight already counts a header on
            ' this page, and the title group starts below it. Only page 0 gets a title group.
            MyTitleGroup.Build(0, myPage.Left, myPage.Top + myPage.HeaderHeight, myPage.Width, MyTitleGroupProperties)
            myPage.AddTitleGroup(CType(MyTitleGroup.Clone, TitleGroup))
        End If

        If MyFooterProperties.StartPage <= (Pages.Count + 1) Then
            ' The footer is anchored at the bottom edge of the page area, Top + Height.
            MyFooter.Build(myPage.Left, myPage.Top + myPage.Height, myPage.Width, MyFooterProperties)
            myPage.AddFooter(MyFooter)
        End If

        ' The page is added last, so every Pages.Count above is the count before this page.
        Pages.Add(myPage)
    End Sub

#End Region

#Region " Save Methods "

    'private to the activity being closed
    ''' <summary>Save settings to the installed folder for next use.</summary>
    ''' <remarks></remarks>
    Public Overridable Sub SaveActivitySettings()
        Dim folder As String = FolderFileUtilities.AcquireApplicationDataFolder()
        Dim filePath = folder & "\" & ActivityName.ToLower(System.Globalization.CultureInfo.CurrentCulture) & ".xml"
        SaveDocument(filePath, True)
    End Sub


    Public Function SaveDocument(ByVal filePath As String, _
        ByVal saveSettingsOnly As Boolean) As Boolean


        ' An empty path returns False before anything is opened.
        If filePath = String.Empty Then
            Return False
        End If

        Dim fileStream As FileStream = Nothing
        Dim writer As XmlTextWriter = Nothing

        Try
            If saveSettingsOnly Then
                fileStream = FolderFileUtilities.OpenFileStreamWrite(filePath, True)
                ' Nothing from the helper means the file could not be opened. False is
                ' returned, and the Finally has nothing to close.
                If fileStream Is Nothing Then
                    Return False
                End If
            Else
                fileStream = FolderFileUtilities.OpenFileStreamWrite(filePath, False)
                If fileStream Is Nothing Then
                    Return False
                End If
            End If

            Try
                ' Encoding.Unicode writes UTF-16 with a byte order mark, which
                ' XmlDocument.Load detects when the file is read back.
                writer = New XmlTextWriter(fileStream, System.Text.Encoding.Unicode)
            Catch ae As ArgumentNullException
                Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessageFileCannotBeSaved") & " " & ae.Message)
                Return False
            Catch aet As ArgumentException
                Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessageFileCannotBeSaved") & " " & aet.Message)
                Return False
            End Try

            Try
                writer.Formatting = Formatting.Indented
                writer.Indentation = 4

                writer.WriteStartDocument()
                writer.WriteComment(My.Resources.ResourceManager.GetString("TextCompanyWebsite"))
                writer.WriteComment(My.Resources.ResourceManager.GetString("TextCompanyEmail"))
                writer.WriteComment(My.Resources.ResourceManager.GetString("MessageXMLWarning"))
                ' Children written without a namespace inherit this default namespace, which
                ' is why every reader searches with SelectDescendants in "ValriTec". Renaming
                ' it on only one side makes saved files unreadable.
                writer.WriteStartElement("Document", "ValriTec")
                WriteApplicationInfo(writer)

                'document settings
                SaveDocumentPageSettings()
                ' DocumentPageSettings was just refreshed from the live print document, so the
                ' file records the current paper, orientation and margins.
                DocumentPageSettings.WriteProperties(writer)

                MyTitleGroupProperties.WriteProperties(writer)
                MyHeaderProperties.WriteProperties(writer)
                MyFooterProperties.WriteProperties(writer)
                MyBorderProperties.WriteProperties(writer)
                MyBackgroundProperties.WriteProperties(writer)
                Me.PropertyExpansion.WriteToXml(writer)
                ' Activity-specific elements come last, still inside Document.
                WriteProperties(writer, saveSettingsOnly)

                writer.WriteEndElement() 'close Document element
                writer.WriteEndDocument()
                writer.Flush()
            Catch ae As IO.IOException
                Utilities.ShowErrorMessage("File could not be saved. Reason: " & ae.Message)
                Return False
            End Try

            Return True
        Finally
            If Not (writer Is Nothing) Then
                Try
                    ' XmlTextWriter.Close also closes the stream, so closing the FileStream
                    ' again afterwards has no further effect.
                    writer.Close()
                Catch ae As IO.IOException
                    Utilities.ShowWarningMessage("File could not be saved. " & ae.Message)
                End Try
                writer = Nothing
            End If

            If Not fileStream Is Nothing Then
                fileStream.Close()
                fileStream.Dispose()
            End If
        End Try
    End Function


    Private Function WriteApplicationInfo(ByVal writer As XmlTextWriter) As XmlTextWriter
        writer.WriteStartElement("ApplicationInfo")

        ' GetDocumentVersion reads these element names back, so both sides must stay in step.
        Dim myMajorVersion As Integer = My.Application.Info.Version.Major
        Dim myMinorVersion As Integer = My.Application.Info.Version.Minor
        Dim myBuildVersion As Integer = My.Application.Info.Version.Build
        Dim myRevisionVersion As Integer = My.Application.Info.Version.Revision

        writer.WriteElementString("Application", My.Application.Info.ProductName)
        writer.WriteElementString("VersionMajor", CStr(myMajorVersion))
        writer.WriteElementString("VersionMinor", CStr(myMinorVersion))
        writer.WriteElementString("VersionBuild", CStr(myBuildVersion))
        writer.WriteElementString("VersionRevision", CStr(myRevisionVersion))
        writer.WriteElementString("Activity", ActivityName)
        writer.WriteEndElement()
        Return writer
    End Function

#End Region

#Region " Read/Load Properties "


    Public Sub LoadActivitySettings(ByVal filePath As String, _
        ByVal loadSettingsOnly As Boolean, _
        ByVal version As Integer)

        Dim fileStream As FileStream = Nothing

        Try
            ' loadSettingsOnly also suppresses the warning for malformed XML below. Other
            ' exceptions from Load are not caught here.
            fileStream = FolderFileUtilities.OpenFileStreamReadOnly(filePath, loadSettingsOnly)
            If fileStream Is Nothing Then
                Return
            End If

            Dim doc As New Xml.XmlDocument
            Try
                doc.Load(fileStream)
            Catch ae As XmlException
                If Not loadSettingsOnly Then
                    Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessageFileCannotBeAccessed") & " " & ae.Message)
                End If
                Return
            End Try

            Dim navigator As XPathNavigator = doc.CreateNavigator()
            If navigator Is Nothing Then
                Return
            End If

            ' Only version 3 takes the legacy route. OpenedFromLegacyFile is set only after
            ' that loader returns without an exception.
            If version = 3 Then
                LoadLegacyActivitySettings(navigator, loadSettingsOnly)
                OpenedFromLegacyFile = True
            Else
                ReadProperties(navigator, loadSettingsOnly)
            End If

        Finally
            ' The stream is closed on every path, including the early Returns.
            If Not (fileStream Is Nothing) Then
                fileStream.Close()
                fileStream.Dispose()
            End If
        End Try
    End Sub


    Public Sub LoadActivitySettings(ByVal filePath As String, _
        ByVal loadSettingsOnly As Boolean)

        Dim fileStream As FileStream = Nothing

        Try
            fileStream = FolderFileUtilities.OpenFileStreamReadOnly(filePath, loadSettingsOnly)
            If fileStream Is Nothing Then
                Return
            End If

            Dim doc As New Xml.XmlDocument
            Try
                doc.Load(fileStream)
            Catch ae As XmlException
                If Not loadSettingsOnly Then
                    Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessageFileCannotBeAccessed") & " " & ae.Message)
                End If
                Return
            End Try

            Dim navigator As XPathNavigator = doc.CreateNavigator()
            If navigator Is Nothing Then
                Return
            End If

            ReadProperties(navigator, loadSettingsOnly)

        Finally
            If Not (fileStream Is Nothing) Then
                fileStream.Close()
                fileStream.Dispose()
            End If
        End Try
    End Sub


    Public Function ReadProperties(ByVal navigator As XPathNavigator, _
        ByVal loadSettingsOnly As Boolean) As Boolean
        Dim iterator As XPathNodeIterator

        iterator = navigator.SelectDescendants( _
            "ApplicationInfo", _
            "ValriTec", _
            True)

        iterator.MoveNext()
        iterator = iterator.Current.SelectChildren(XPathNodeType.Element)
        If iterator.Count > 0 Then
            GetDocumentVersion(iterator)
            ' A file from another application stops the read before any settings change, and
            ' the method returns False. The name is compared with a fixed string, while
            ' WriteApplicationInfo writes My.Application.Info.ProductName, so the two must
            ' agree or every saved file is rejected. If ApplicationInfo has no child elements,
            ' the check is skipped.
            If m_OpenedDocumentVersion.ApplicationName <> "Vocabulary Worksheet Factory 4" Then
                Return False
            End If
        End If

        DocumentPageSettings.ReadProperties(navigator)
        MyTitleGroupProperties.ReadProperties(navigator)
        MyHeaderProperties.ReadProperties(navigator)
        MyFooterProperties.ReadProperties(navigator)
        MyBorderProperties.ReadProperties(navigator)
        MyBackgroundProperties.ReadProperties(navigator)
        iterator = navigator.SelectDescendants( _
            "PropertyExpansion", _
            "ValriTec", _
            True)
        iterator.MoveNext()
        iterator = iterator.Current.SelectChildren(XPathNodeType.Element)
        If iterator.Count > 0 Then
            Me.PropertyExpansion.ReadFromXml(iterator)
        End If

        ' The activity's own result is not used. True is returned whenever the application
        ' name matched or was absent.
        ReadDocumentProperties(navigator, loadSettingsOnly)
        Return True
    End Function

    Private Sub GetDocumentVersion(ByVal iterator As XPathNodeIterator)
        While iterator.MoveNext()
            Select Case iterator.Current.Name
                Case "Application"
                    m_OpenedDocumentVersion.ApplicationName = iterator.Current.Value
                Case "VersionMajor"
                    ' CInt throws InvalidCastException for non-numeric text, and the exception
                    ' is not caught here or in ReadProperties. Unknown elements are ignored.
                    m_OpenedDocumentVersion.Major = CInt(iterator.Current.Value)
                Case "VersionMinor"
                    m_OpenedDocumentVersion.Minor = CInt(iterator.Current.Value)
                Case "VersionBuild"
                    m_OpenedDocumentVersion.Build = CInt(iterator.Current.Value)
                Case "VersionRevision"
                    m_OpenedDocumentVersion.Revision = CInt(iterator.Current.Value)
            End Select
        End While
    End Sub

#End Region

#Region " Legacy Load Routines "

    ''' <summary>
    ''' Reads the common parts of a version 3 file in two passes. First, every Name, Type and
    ''' Value triple is gathered into a collection per section; then each collection is applied
    ''' by name. The Try has no Catch, so a conversion failure in either pass reaches the
    ''' caller.
    ''' </summary>
    Public Sub LoadLegacyCommonActivitySettings(ByVal navigator As XPathNavigator)
        Dim documentCol As New DataCollection
        Dim footerCol As DataCollection
        Dim additionalFooterCol As DataCollection
        Dim titleGroupCol As New DataCollection
        Dim additionalHeaderCol As New DataCollection

        footerCol = New DataCollection
        additionalFooterCol = New DataCollection

        Dim currentResult As DataItem = Nothing

        Dim documentPropertiesIterator As XPathNodeIterator
        Dim headerIterator As XPathNodeIterator
        Dim headerIterator1 As XPathNodeIterator
        Dim headerIterator2 As XPathNodeIterator
        Dim headerIterator3 As XPathNodeIterator
        Dim currentLevel1 As String
        Dim currentLevel2 As String
        Dim currentLevel3 As String
        Dim currentLevel4 As String
        Dim currentLevel5 As String
        Dim currentLevel7 As String
        Dim currentLevel8 As String
        Dim searchString As String

        Try
            'document properties
            documentPropertiesIterator = navigator.SelectDescendants( _
                "DocumentProperties", _
                "ValriTec", _
                True)

            documentPropertiesIterator.MoveNext()
            headerIterator = documentPropertiesIterator.Current.SelectChildren(XPathNodeType.Element)

            'get the title text
            While headerIterator.MoveNext()
                currentResult = New DataItem
                ' Values are taken by position, not by attribute name. The first, second and
                ' third attributes become name, type and value, in that order.
                headerIterator.Current.MoveToFirstAttribute()
                currentResult.ItemA = headerIterator.Current.Value 'item.Name
                headerIterator.Current.MoveToNextAttribute()
                currentResult.ItemB = headerIterator.Current.Value 'item.Type.Name
                headerIterator.Current.MoveToNextAttribute()
                currentResult.ItemC = headerIterator.Current.Value 'item.Value
                documentCol.Add(currentResult)
                ' This puts Current back on the element it started from, and the iterator
                ' moves on from that node.
                headerIterator.Current.MoveToParent()
            End While

            'header properties
            documentPropertiesIterator = navigator.SelectDescendants( _
                "Header", _
                "ValriTec", _
                True)

            documentPropertiesIterator.MoveNext()
            headerIterator = documentPropertiesIterator.Current.SelectChildren(XPathNodeType.Element)

            'while legacy header contains  a single tabstop only allow one
            'iterate through header and store in titlegroupcol
            While headerIterator.MoveNext()
                ' The legacy header holds what is now the title group, so its entries feed
                ' titleGroupCol and MyTitleGroupProperties below. Only AdditionalHeader maps
                ' to MyHeaderProperties.
                currentResult = New DataItem
                headerIterator1 = headerIterator.Current.SelectChildren(XPathNodeType.Element)
                While headerIterator1.MoveNext
                    currentLevel1 = headerIterator1.Current.Name
                    Select Case currentLevel1
                        Case "Name"
                            currentResult.ItemA = headerIterator1.Current.Value 'item.Name
                        Case "Type"
                            currentResult.ItemB = headerIterator1.Current.Value 'item.Type.Name
                        Case "Value"
                            currentResult.ItemC = headerIterator1.Current.Value 'item.Value
                            ' An item is added only when its Value element arrives, so within
                            ' each triple, Name and Type must come before Value.
                            titleGroupCol.Add(currentResult)
                    End Select

                    'iterate through header level 2 and store in titlegroupcol
                    headerIterator2 = headerIterator1.Current.SelectChildren(XPathNodeType.Element)
                    While headerIterator2.MoveNext
                        'level 2 contains only fields
                        currentLevel2 = headerIterator2.Current.Name
                        Select Case currentLevel2
                            Case "Name"
                                ' At levels 2 and 3, a Name element starts a new item. A
                                ' triple without a Name would reuse the item already added.
                                currentResult = New DataItem
                                currentResult.ItemA = headerIterator2.Current.Value
                            Case "Type"
                                currentResult.ItemB = headerIterator2.Current.Value
                            Case "Value"
                                currentResult.ItemC = headerIterator2.Current.Value
                                titleGroupCol.Add(currentResult)
                        End Select
                        'iterate through header and store in titlegroupcol
                        headerIterator3 = headerIterator2.Current.SelectChildren(XPathNodeType.Element)
                        While headerIterator3.MoveNext
                            'level 3 contains only fields
                            currentLevel3 = headerIterator3.Current.Name
                            Select Case currentLevel3
                                Case "Name"
                                    currentResult = New DataItem
                                    currentResult.ItemA = headerIterator3.Current.Value
                                Case "Type"
                                    currentResult.ItemB = headerIterator3.Current.Value
                                Case "Value"
                                    currentResult.ItemC = headerIterator3.Current.Value
                                    titleGroupCol.Add(currentResult)
                            End Select
                        End While
                    End While
                End While
            End While

            'additional header properties
            documentPropertiesIterator = navigator.SelectDescendants( _
                "AdditionalHeader", _
                "ValriTec", _
                True)

            documentPropertiesIterator.MoveNext()
            headerIterator = documentPropertiesIterator.Current.SelectChildren(XPathNodeType.Element)

            'while legacy header contains a single tabstop only allow one
            'iterate through additional header and store in additionalheadercol
            While headerIterator.MoveNext()
                currentResult = New DataItem
                headerIterator1 = headerIterator.Current.SelectChildren(XPathNodeType.Element)
                While headerIterator1.MoveNext
                    currentLevel1 = headerIterator1.Current.Name
                    Select Case currentLevel1
                        Case "Name"
                            currentResult.ItemA = headerIterator1.Current.Value
                        Case "Type"
                            currentResult.ItemB = headerIterator1.Current.Value
                        Case "Value"
                            currentResult.ItemC = headerIterator1.Current.Value
                            additionalHeaderCol.Add(currentResult)
                    End Select

                    'iterate through additional header level 2 and store in additionalheadercol
                    headerIterator2 = headerIterator1.Current.SelectChildren(XPathNodeType.Element)
                    While headerIterator2.MoveNext
                        'level 2 contains only fields
                        currentLevel2 = headerIterator2.Current.Name
                        Select Case currentLevel2
                            Case "Name"
                                currentResult = New DataItem
                                currentResult.ItemA = headerIterator2.Current.Value
                            Case "Type"
                                currentResult.ItemB = headerIterator2.Current.Value
                            Case "Value"
                                currentResult.ItemC = headerIterator2.Current.Value
                                additionalHeaderCol.Add(currentResult)
                        End Select
                    End While
                End While
            End While


            'footer properties
            documentPropertiesIterator = navigator.SelectDescendants( _
                "Footer", _
                "ValriTec", _
                True)

            documentPropertiesIterator.MoveNext()
            headerIterator = documentPropertiesIterator.Current.SelectChildren(XPathNodeType.Element)

            'while legacy footer contains a single tabstop only allow one
            'iterate through footer and store in footercol
            While headerIterator.MoveNext()
                currentResult = New DataItem
                headerIterator1 = headerIterator.Current.SelectChildren(XPathNodeType.Element)
                While headerIterator1.MoveNext
                    currentLevel4 = headerIterator1.Current.Name
                    Select Case currentLevel4
                        Case "Name"
                            currentResult.ItemA = headerIterator1.Current.Value 'item.Name
                        Case "Type"
                            currentResult.ItemB = headerIterator1.Current.Value 'item.Type.Name
                        Case "Value"
                            currentResult.ItemC = headerIterator1.Current.Value 'item.Value
                            footerCol.Add(currentResult)
                    End Select

                    'iterate through footer level 2 and store in footercol
                    headerIterator2 = headerIterator1.Current.SelectChildren(XPathNodeType.Element)
                    While headerIterator2.MoveNext
                        'level 2 contains only fields
                        currentLevel5 = headerIterator2.Current.Name
                        Select Case currentLevel5
                            Case "Name"
                                currentResult = New DataItem
                                currentResult.ItemA = headerIterator2.Current.Value
                            Case "Type"
                                currentResult.ItemB = headerIterator2.Current.Value
                            Case "Value"
                                currentResult.ItemC = headerIterator2.Current.Value
                                footerCol.Add(currentResult)
                        End Select
                    End While
                End While
            End While

            'additional footer properties
            documentPropertiesIterator = navigator.SelectDescendants( _
                "AdditionalFooter", _
                "ValriTec", _
                True)

            documentPropertiesIterator.MoveNext()
            headerIterator = documentPropertiesIterator.Current.SelectChildren(XPathNodeType.Element)

            'while legacy footer contains a single tabstop only allow one
            'iterate through additional footer and store in additionalfootercol
            While headerIterator.MoveNext()
                currentResult = New DataItem
                headerIterator1 = headerIterator.Current.SelectChildren(XPathNodeType.Element)
                While headerIterator1.MoveNext
                    currentLevel7 = headerIterator1.Current.Name
                    Select Case currentLevel7
                        Case "Name"
                            currentResult.ItemA = headerIterator1.Current.Value 'item.Name
                        Case "Type"
                            currentResult.ItemB = headerIterator1.Current.Value 'item.Type.Name
                        Case "Value"
                            currentResult.ItemC = headerIterator1.Current.Value 'item.Value
                            additionalFooterCol.Add(currentResult)
                    End Select

                    'iterate through  additional footer level 2 and store in additionalfootercol
                    headerIterator2 = headerIterator1.Current.SelectChildren(XPathNodeType.Element)
                    While headerIterator2.MoveNext
                        'level 2 contains only fields
                        currentLevel8 = headerIterator2.Current.Name
                        Select Case currentLevel8
                            Case "Name"
                                currentResult = New DataItem
                                currentResult.ItemA = headerIterator2.Current.Value
                            Case "Type"
                                currentResult.ItemB = headerIterator2.Current.Value
                            Case "Value"
                                currentResult.ItemC = headerIterator2.Current.Value
                                additionalFooterCol.Add(currentResult)
                        End Select
                    End While
                End While
            End While

            'read legacy document settings collection
            'add the collection data to the layer1 properties
            For Each currentResult In documentCol
                ' ItemA holds the name and ItemC the value. ItemB, the type, is not used when
                ' applying.
                searchString = currentResult.ItemA
                Select Case searchString
                    Case "PaperName"
                        DocumentPageSettings.PaperName = currentResult.ItemC
                    Case "PaperWidth"
                        ' CInt raises InvalidCastException on non-numeric text, and the
                        ' remaining entries are then left unapplied.
                        DocumentPageSettings.PaperWidth = CInt(currentResult.ItemC)
                    Case "PaperHeight"
                        DocumentPageSettings.PaperHeight = CInt(currentResult.ItemC)
                    Case "Landscape"
                        DocumentPageSettings.Landscape = Utilities.GetBooleanFromString(currentResult.ItemC)
                    Case "MarginsLeft"
                        DocumentPageSettings.MarginLeft = CInt(currentResult.ItemC)
                    Case "MarginsRight"
                        DocumentPageSettings.MarginRight = CInt(currentResult.ItemC)
                    Case "MarginsTop"
                        DocumentPageSettings.MarginTop = CInt(currentResult.ItemC)
                    Case "MarginsBottom"
                        DocumentPageSettings.MarginBottom = CInt(currentResult.ItemC)
                End Select
            Next

            'read the collection data (title group)
            'add the collection data to the layer1 properties
            For Each currentResult In titleGroupCol
                searchString = currentResult.ItemA
                Select Case searchString
                    Case "HeaderVisible"
                        MyTitleGroupProperties.Visible = Utilities.GetBooleanFromYesNo(currentResult.ItemC)
                    Case "AnswerKeyImage"
                        MyTitleGroupProperties.AnswerKeyImage = Utilities.GetBooleanFromYesNo(currentResult.ItemC)
                    Case "TitleText"
                        MyTitleGroupProperties.Title.TitleText = currentResult.ItemC
                        ' Setting TitleText after the raw assignment trims the text to 200
                        ' characters and writes the result back. So a 250-character legacy
                        ' title ends up as 200 characters in both places. Instructions and
                        ' epigraph below work the same way with a 1000-character cap.
                        TitleText = currentResult.ItemC
                    Case "TitleFont"
                        MyTitleGroupProperties.Title.TitleFont = FontUtilities.GetFontFromString(currentResult.ItemC)
                    Case "TitleColor"
                        MyTitleGroupProperties.Title.TitleColor = Utilities.GetColorFromString(currentResult.ItemC)
                    Case "QuotationText"
                        MyTitleGroupProperties.Epigraph.Text = currentResult.ItemC
                        EpigraphText = currentResult.ItemC
                    Case "QuotationFont"
                        MyTitleGroupProperties.Epigraph.TextFont = FontUtilities.GetFontFromString(currentResult.ItemC)
                    Case "QuotationColor"
                        MyTitleGroupProperties.Epigraph.TextColor = Utilities.GetColorFromString(currentResult.ItemC)
                    Case "QuotationVisible"
                        MyTitleGroupProperties.Epigraph.TextVisible = Utilities.GetBooleanFromYesNo(currentResult.ItemC)
                    Case "Field1"
                        MyTitleGroupProperties.Fields.Field1 = currentResult.ItemC
                    Case "Field2"
                        MyTitleGroupProperties.Fields.Field2 = currentResult.ItemC
                    Case "Field3"
                        MyTitleGroupProperties.Fields.Field3 = currentResult.ItemC
                    Case "Field4"
                        MyTitleGroupProperties.Fields.Field4 = currentResult.ItemC
                    Case "FieldFont", "FieldsFont"
                        MyTitleGroupProperties.Fields.FieldsFont = FontUtilities.GetFontFromString(currentResult.ItemC)
                    Case "FieldColor", "FieldsColor"
                        MyTitleGroupProperties.Fields.FieldsColor = Utilities.GetColorFromString(currentResult.ItemC)
                    Case "InstructionsVisible"
                        MyTitleGroupProperties.Instructions.InstructionsVisible = Utilities.GetBooleanFromYesNo(currentResult.ItemC)
                    Case "InstructionsText"
                        MyTitleGroupProperties.Instructions.InstructionsText = currentResult.ItemC
                        InstructionsText = currentResult.ItemC
                    Case "InstructionsFont"
                        MyTitleGroupProperties.Instructions.InstructionsFont = FontUtilities.GetFontFromString(currentResult.ItemC)
                    Case "InstructionsColor"
                        MyTitleGroupProperties.Instructions.InstructionsColor = Utilities.GetColorFromString(currentResult.ItemC)
                    Case "AutoDateField"
                        MyTitleGroupProperties.Fields.AutoDateField = Enumerations.AutoDateStringToEnumeration(currentResult.ItemC)
                    Case "LinesVisible", "LineVisible" 'note the spelling difference for v3.0
                        MyTitleGroupProperties.Lines.LineVisible = Utilities.GetBooleanFromYesNo(currentResult.ItemC)
                    Case "LineColor"
                        MyTitleGroupProperties.Lines.LineColor = Utilities.GetColorFromString(currentResult.ItemC)
                    Case "LineWidth"
                        MyTitleGroupProperties.Lines.LineWidth = CInt(currentResult.ItemC)
                    Case "PictureVisible"
                        MyTitleGroupProperties.Picture.PictureVisible = Utilities.GetBooleanFromYesNo(currentResult.ItemC)
                    Case "PictureAlign"
                        MyTitleGroupProperties.Picture.PictureAlign = Enumerations.AlignmentStringToEnumeration(currentResult.ItemC)
                    Case "ImagePath"
                        MyTitleGroupProperties.Picture.ImagePath = currentResult.ItemC
                    Case "Picture"
                        ' A blank Picture entry keeps the picture already set instead of
                        ' decoding an empty string.
                        If currentResult.ItemC.Trim <> String.Empty Then
                            MyTitleGroupProperties.Picture.Picture = XmlUtilities.ImageFromBase64String(currentResult.ItemC)
                        End If
                End Select
            Next

            'read the collection data (header)
            'add the collection data to the layer1 properties
            For Each currentResult In additionalHeaderCol
                searchString = currentResult.ItemA
                Select Case searchString
                    Case "HeaderVisible"
                        MyHeaderProperties.Visible = Utilities.GetBooleanFromYesNo(currentResult.ItemC)
                    Case "Field1"
                        MyHeaderProperties.Fields.Field1 = currentResult.ItemC
                    Case "Field2"
                        MyHeaderProperties.Fields.Field2 = currentResult.ItemC
                    Case "Field3"
                        MyHeaderProperties.Fields.Field3 = currentResult.ItemC
                    Case "Font", "FieldsFont"
                        MyHeaderProperties.Fields.MyFont = FontUtilities.GetFontFromString(currentResult.ItemC)
                    Case "TextColor", "FieldsColor"
                        MyHeaderProperties.Fields.MyColor = Utilities.GetColorFromString(currentResult.ItemC)
                    Case "LineVisible"
                        MyHeaderProperties.Line.Visible = Utilities.GetBooleanFromYesNo(currentResult.ItemC)
                    Case "LineColor"
                        MyHeaderProperties.Line.MyColor = Utilities.GetColorFromString(currentResult.ItemC)
                    Case "LineWidth"
                        ' CType to an enum does not check the value, so a number with no
                        ' matching LineWidthEnumeration member is stored as it is.
                        MyHeaderProperties.Line.LineWidth = CType(CInt(currentResult.ItemC), LineWidthEnumeration)
                End Select
            Next

            'read the collection data (footer)
            'add the collection data to the layer1 properties
            For Each currentResult In footerCol
                searchString = currentResult.ItemA
                Select Case searchString
                    Case "FooterVisible"
                        MyFooterProperties.Visible = Utilities.GetBooleanFromYesNo(currentResult.ItemC)
                        'footer would only have one field in the legacy version
                        'In V4 five fields might be allowed which is compatible with previous headerproperties
                    Case "Field1"
                        MyFooterProperties.Fields.Field1 = currentResult.ItemC
                    Case "Field2"
                        MyFooterProperties.Fields.Field2 = currentResult.ItemC
                    Case "Field3"
                        MyFooterProperties.Fields.Field3 = currentResult.ItemC
                    Case "Font", "FieldsFont"
                        MyFooterProperties.Fields.MyFont = FontUtilities.GetFontFromString(currentResult.ItemC)
                    Case "TextColor", "FieldsColor"
                        MyFooterProperties.Fields.MyColor = Utilities.GetColorFromString(currentResult.ItemC)
                    Case "LineVisible"
                        MyFooterProperties.Line.Visible = Utilities.GetBooleanFromYesNo(currentResult.ItemC)
                    Case "LineColor"
                        MyFooterProperties.Line.MyColor = Utilities.GetColorFromString(currentResult.ItemC)
                    Case "LineWidth"
                        MyFooterProperties.Line.LineWidth = CType(CInt(currentResult.ItemC), LineWidthEnumeration)
                End Select
            Next
        Finally
            documentPropertiesIterator = Nothing
            headerIterator = Nothing
            headerIterator1 = Nothing
            headerIterator2 = Nothing
            headerIterator3 = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Reads the saved cell and label text into the activity table. It uses ActivityFilePath
    ''' when set and the per-activity settings file otherwise. A missing file or unparsable XML
    ''' leaves the table as it is.
    ''' </summary>
    Public Sub LoadActivityData()
        Dim filePath As String

        If ActivityFilePath = String.Empty Then
            Dim folder As String = FolderFileUtilities.AcquireApplicationDataFolder()
            filePath = folder & "\" & ActivityName.ToLower(System.Globalization.CultureInfo.CurrentCulture) & ".xml"
        Else
            filePath = ActivityFilePath
        End If

        If IO.File.Exists(filePath) = False Then
            Return
        End If

        Dim columnName As String
        Dim currentCell As Cell
        Dim currentLabel As XLabel
        Dim doc As XPathDocument
        Dim navigator As XPathNavigator
        Dim iterator As XPathNodeIterator
        Dim iterator1 As XPathNodeIterator
        Dim iterator2 As XPathNodeIterator

        ' Only these three load failures are swallowed; an IOException, such as a locked file,
        ' reaches the caller.
        Try
            doc = New XPathDocument(filePath)
        Catch ae As XmlException
            Return
        Catch aeu As UriFormatException
            Return
        Catch ane As ArgumentNullException
            Return
        End Try

        navigator = doc.CreateNavigator()

        'activity data
        iterator = navigator.SelectDescendants( _
            "ActivityData", _
            "ValriTec", _
            True)

        iterator.MoveNext()
        iterator1 = iterator.Current.SelectChildren(XPathNodeType.Element)
        While iterator1.MoveNext()
            Try
                columnName = iterator1.Current.Name.ToString()
                ' The cell index is everything after the first four characters of the element
                ' name, so a four-character prefix followed by 12 selects Cells(12). A name
                ' shorter than four characters makes Substring throw
                ' ArgumentOutOfRangeException, which skips just that element. A non-numeric
                ' suffix raises InvalidCastException, which is not caught.
                currentCell = ActivityDataTable.Cells(CInt(columnName.Substring(4)))
                iterator2 = iterator1.Current.SelectChildren(XPathNodeType.Element)
                Dim labelRow As Integer

                While iterator2.MoveNext
                    Try
                        columnName = iterator2.Current.Name.ToString()
                        ' Labels use a five-character prefix in the same way. Because of the
                        ' inner Try, one bad label skips only itself, not the rest of its
                        ' cell.
                        labelRow = CInt(columnName.Substring(5))
                        currentLabel = currentCell.Labels(labelRow)
                        Dim iterator3 As XPathNodeIterator

                        'read data into the  XLabel object
                        iterator3 = iterator2.Current.SelectChildren(XPathNodeType.Element)
                        While iterator3.MoveNext()
                            Dim name As String = iterator3.Current.Name
                            Select Case name
                                Case "Text"
                                    currentLabel.Text = iterator3.Current.Value
                                Case "Original"
                                    currentLabel.OriginalTextCase = iterator3.Current.Value
                                Case "State"
                                    ' "State" is parsed with GetBooleanFromString and sets
                                    ' Blank.
                                    currentLabel.Blank = Utilities.GetBooleanFromString(iterator3.Current.Value)
                                Case "Tag1"
                                    currentLabel.Tag1 = iterator3.Current.Value
                            End Select
                        End While
                    Catch ae As ArgumentOutOfRangeException
                    End Try
                End While

            Catch ae As ArgumentOutOfRangeException
            End Try
        End While
        doc = Nothing
        navigator = Nothing
    End Sub


    ''' <summary>Set the window drawing area for the generated work area.</summary>
    ''' <remarks></remarks>
    Public Sub SetPrinterAndPageSettings()
        ' Builds this activity's print document from the application-wide printer settings and
        ' the saved DocumentPageSettings, then derives BoundsWidth and BoundsHeight from the
        ' result.
        Dim validPaperNameBoolean As Boolean
        Dim requiresResizeBoolean As Boolean

        MyPrintDocument.PrinterSettings = CType(Utilities.DeepClone(MySettings.AppPrinterSettings), Printing.PrinterSettings)

        ' An empty paper name means no page settings were saved, so the printer's defaults
        ' stand. Only when no printer exists is a paper size built from the saved width and
        ' height.
        If DocumentPageSettings.PaperName.Trim <> String.Empty Then
            Try
                For Each papersize As System.Drawing.Printing.PaperSize In MyPrintDocument.PrinterSettings.PaperSizes
                    ' The match is on the PaperKind name because SaveDocumentPageSettings
                    ' stores Kind.ToString. Both sides must keep using the same form, or no
                    ' saved paper is ever found. A Custom kind's stored paper name finds none
                    ' and is rebuilt below from the saved name and size.
                    If papersize.Kind.ToString = DocumentPageSettings.PaperName.Trim Then

                        ' found a valid name for the PaperSize object
                        MyPrintDocument.PrinterSettings.DefaultPageSettings.PaperSize = papersize

                        validPaperNameBoolean = True

                        ' see if the physical size is correct
                        If papersize.Width = DocumentPageSettings.PaperWidth And _
                            papersize.Height = DocumentPageSettings.PaperHeight Then
                            ' paper sizes are the same, so do nothing
                        Else
                            ' paper sizes are not the same
                            requiresResizeBoolean = True
                        End If

                        Exit For
                    End If
                Next papersize
            Catch ipe As Printing.InvalidPrinterException
            Catch ave As AccessViolationException
            End Try

            ' Printer failures above are swallowed. validPaperNameBoolean then stays False,
            ' and the saved name and size are used.
            If Not validPaperNameBoolean Then
                Dim papersize As New System.Drawing.Printing.PaperSize(DocumentPageSettings.PaperName, DocumentPageSettings.PaperWidth, DocumentPageSettings.PaperHeight)
                MyPrintDocument.PrinterSettings.DefaultPageSettings.PaperSize = papersize
            End If

            If requiresResizeBoolean Then
                Dim papersize As New System.Drawing.Printing.PaperSize(DocumentPageSettings.PaperName, DocumentPageSettings.PaperWidth, DocumentPageSettings.PaperHeight)
                MyPrintDocument.PrinterSettings.DefaultPageSettings.PaperSize = papersize
            End If

            MyPrintDocument.PrinterSettings.DefaultPageSettings.Landscape = DocumentPageSettings.Landscape
            MyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Left = DocumentPageSettings.MarginLeft
            MyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Top = DocumentPageSettings.MarginTop
            MyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Right = DocumentPageSettings.MarginRight
            MyPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Bottom = DocumentPageSettings.MarginBottom

            ' Margins and orientation are written to both objects. AddPage and ExportPdf read
            ' margins from MyPrintDocument.DefaultPageSettings, so this second copy is the one
            ' the page layout uses.
            MyPrintDocument.DefaultPageSettings.Landscape = DocumentPageSettings.Landscape
            MyPrintDocument.DefaultPageSettings.Margins.Left = DocumentPageSettings.MarginLeft
            MyPrintDocument.DefaultPageSettings.Margins.Top = DocumentPageSettings.MarginTop
            MyPrintDocument.DefaultPageSettings.Margins.Right = DocumentPageSettings.MarginRight
            MyPrintDocument.DefaultPageSettings.Margins.Bottom = DocumentPageSettings.MarginBottom

        Else
            If Not PrintUtilities.PrinterInstalled Then
                'set a default paper size for when no printer is installed 
                Dim papersize As New System.Drawing.Printing.PaperSize("Letter", _
                    DocumentPageSettings.PaperWidth, DocumentPageSettings.PaperHeight)
                MyPrintDocument.PrinterSettings.DefaultPageSettings.PaperSize = papersize

            End If
        End If

        '*** This code is needed when a custom printer driver is changes to a standard printer ***
        'standard printer settings retain the landscape status as custom printer driver is changed to standard
        'in this case, in the page setup, the option for print in landscape mode is unchecked
        'cache error occurs, however, in the page preview form and print dialog
        'error caused by MyPrintDocument.DefaultPageSettings.PaperSize.Width ?

        'Note: Setting the printer as the default printer is interpreted by windows 
        'as though the printer settings were changed by the application. 
        'User changes to the default printer are tracked in the print document.

        Dim documentPageWidth As Integer
        Dim documentPageHeight As Integer

        ' If the paper size cannot be read, the saved dimensions stand in, so the bounds still
        ' follow the document.
        Try
            documentPageWidth = MyPrintDocument.DefaultPageSettings.PaperSize.Width
        Catch ave As AccessViolationException
            documentPageWidth = DocumentPageSettings.PaperWidth
        Catch ane As Printing.InvalidPrinterException
            documentPageWidth = DocumentPageSettings.PaperWidth
        End Try

        Try
            documentPageHeight = MyPrintDocument.DefaultPageSettings.PaperSize.Height
        Catch ave As AccessViolationException
            documentPageHeight = DocumentPageSettings.PaperHeight
        Catch ane As Printing.InvalidPrinterException
            documentPageHeight = DocumentPageSettings.PaperHeight
        End Try

        ' Landscape is passed separately because SetPageDimensions swaps width and height
        ' itself.
        SetPageDimensions( _
            MyPrintDocument.DefaultPageSettings.Landscape, _
            documentPageWidth, _
            documentPageHeight)

    End Sub

    Private Sub SaveDocumentPageSettings()
        'This code is needed when a custom printer driver is changes to a standard printer
        If Not PrintUtilities.PrinterInstalled() Then
            ' Without a printer, the values loaded from the file are kept rather than
            ' overwritten.
            Return
        End If

        'updates the document page settings image based the defualt pagesettings.

        'standard printer settings retain the landscape status as custom printer driver is changed to standard
        'in this case, in the page setup, the option for print in landscape mode is unchecked
        'cache error occurs, however, in the page preview form and print dialog
        'error caused by MyPrintDocument.DefaultPageSettings.PaperSize.Width ?

        Try
            ' A failure reading the paper size keeps the old paper values, but orientation and
            ' margins below are still copied.
            ' Mono gives named CUPS papers (A4...) Kind Custom: for those the paper's own name is kept.
            DocumentPageSettings.PaperName = If(MyPrintDocument.DefaultPageSettings.PaperSize.Kind = Printing.PaperKind.Custom, MyPrintDocument.DefaultPageSettings.PaperSize.PaperName, MyPrintDocument.DefaultPageSettings.PaperSize.Kind.ToString)
            DocumentPageSettings.PaperWidth = MyPrintDocument.DefaultPageSettings.PaperSize.Width
            DocumentPageSettings.PaperHeight = MyPrintDocument.DefaultPageSettings.PaperSize.Height
        Catch ipe As Printing.InvalidPrinterException
        Catch we As ComponentModel.Win32Exception
        End Try

        DocumentPageSettings.Landscape = MyPrintDocument.DefaultPageSettings.Landscape
        DocumentPageSettings.MarginLeft = MyPrintDocument.DefaultPageSettings.Margins.Left
        DocumentPageSettings.MarginTop = MyPrintDocument.DefaultPageSettings.Margins.Top
        DocumentPageSettings.MarginRight = MyPrintDocument.DefaultPageSettings.Margins.Right
        DocumentPageSettings.MarginBottom = MyPrintDocument.DefaultPageSettings.Margins.Bottom
    End Sub

    ''' <summary>
    ''' Sets BoundsWidth and BoundsHeight in the hundredths of an inch used by PaperSize. Each
    ''' value under 200 is replaced on its own: width by 850, height by 1100. Landscape swaps
    ''' them, so 850 x 1100 becomes BoundsWidth 1100 and BoundsHeight 850.
    ''' </summary>
    Private Sub SetPageDimensions( _
        ByVal landscape As Boolean, _
        ByVal width As Integer, _
        ByVal height As Integer)
        'sets the bounds of the display form

        'for some reason there is no onscreen display
        'sets bounds to an 8.5 x 11 page if the paper size width is unaccesible
        If width < 200 Then
            width = 850
        End If

        If height < 200 Then
            height = 1100
        End If

        If landscape Then
            BoundsWidth = height
            BoundsHeight = width
        Else
            BoundsWidth = width
            BoundsHeight = height
        End If
    End Sub

    '# need to be sure the documentpagesettings has been saved before calling the printerchanged sub
    Public Sub PrinterChanged()
        'when changing printers to one with a different pagesize
        'setpageattributes uses the default printersettings 

        'standard printer settings retain the landscape status as custom printer driver is changed to standard
        'in this case, in the page setup, the option for print in landscape mode is unchecked
        'cache error occurs, however, in the page preview form and print dialog
        'error caused by MyPrintDocument.DefaultPageSettings.PaperSize.Width ?

        Dim documentPageWidth As Integer
        Dim documentPageHeight As Integer
        Dim landscape As Boolean

        ' Recomputes the bounds after a printer change without touching DocumentPageSettings.
        ' Each value falls back on its own: orientation to portrait, width to 850, height to
        ' 1100.
        Try
            landscape = MyPrintDocument.DefaultPageSettings.Landscape
        Catch ipe As Printing.InvalidPrinterException
            landscape = False
        Catch ave As ComponentModel.Win32Exception
            landscape = False
        Catch ane As AccessViolationException
            landscape = False
        End Try

        Try
            documentPageWidth = MyPrintDocument.DefaultPageSettings.PaperSize.Width
        Catch ipe As Printing.InvalidPrinterException
            documentPageWidth = 850
        Catch ave As ComponentModel.Win32Exception
            documentPageWidth = 850
        End Try

        Try
            documentPageHeight = MyPrintDocument.DefaultPageSettings.PaperSize.Height
        Catch ipe As Printing.InvalidPrinterException
            documentPageHeight = 1100
        Catch ave As ComponentModel.Win32Exception
            documentPageHeight = 1100
        End Try

        SetPageDimensions(landscape, documentPageWidth, documentPageHeight)

        ' Goes through OnDocumentRefresh, which calls the overridable Refresh with this level
        ' so the activity can lay out again with the new bounds.
        OnDocumentRefresh(Me, New Events.RefreshEventArgs(Events.RefreshLevelEnumerations.Level1Refresh))
    End Sub

#End Region

#Region " Printing Related Subroutines "

    Public Function PageSetup() As Boolean
        Dim success As Boolean

        ' Page setup needs an installed printer and an accessible printer name. Either failure
        ' shows a warning and returns False.
        If Not PrintUtilities.PrinterInstalled() Then
            Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessagePrinterMustBeInstalled"))
            Return False
        End If

        'determines that the printer is currently accessible
        If Not PrintUtilities.IsValidPrinter(MyPrintDocument.PrinterSettings.PrinterName) Then
            Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessagePrinterCannotBeAccessed"))
            Return False
        End If

        Using pageSetupDialog As New System.Windows.Forms.PageSetupDialog
            'show page setup
            pageSetupDialog.Document = MyPrintDocument
            ' Mono's dialog converts the margins to and from whole millimetres itself.
            Dim monoDialog As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
            Dim shownMargins As Printing.Margins = CType(pageSetupDialog.PageSettings.Margins.Clone, Printing.Margins)
            'convert margins for metric regional systems
            If System.Globalization.RegionInfo.CurrentRegion.IsMetric = True AndAlso Not monoDialog Then
                ' Converting between these units scales by 2.54, so a margin of 100 is shown
                ' as 254. The Cancel branch converts back, 254 to 100, which leaves the
                ' margins as they were. After OK, the dialog's own values are kept and nothing
                ' is converted back.
                pageSetupDialog.PageSettings.Margins = Printing.PrinterUnitConvert.Convert( _
                    pageSetupDialog.PageSettings.Margins, _
                    Printing.PrinterUnit.ThousandthsOfAnInch, _
                    Printing.PrinterUnit.HundredthsOfAMillimeter)

            End If
            Try
                If pageSetupDialog.ShowDialog(FormWorkspace) = DialogResult.OK Then
                    ' A margin whose whole millimetres were left alone in Mono's dialog keeps its
                    ' value (1 inch would come back as 0.98 inch).
                    If monoDialog Then
                        With pageSetupDialog.PageSettings.Margins
                            If Math.Round(.Left * 0.254) = Math.Round(shownMargins.Left * 0.254) Then .Left = shownMargins.Left
                            If Math.Round(.Top * 0.254) = Math.Round(shownMargins.Top * 0.254) Then .Top = shownMargins.Top
                            If Math.Round(.Right * 0.254) = Math.Round(shownMargins.Right * 0.254) Then .Right = shownMargins.Right
                            If Math.Round(.Bottom * 0.254) = Math.Round(shownMargins.Bottom * 0.254) Then .Bottom = shownMargins.Bottom
                        End With
                    End If
                    Dim paperName As String
                    Dim paperKind As Integer
                    paperKind = pageSetupDialog.PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                    ' The paper's name, not its Kind: Mono gives named CUPS papers (A4...) Kind Custom.
                    paperName = pageSetupDialog.PrinterSettings.DefaultPageSettings.PaperSize.PaperName

                    'avoid cache error problems at these error conditions
                    If paperKind = 256 Or _
                        paperKind = 223 Or _
                        paperName = "Custom" Or _
                        paperName = "Custom..." Then
                        ' These raw kinds and names are refused before anything is stored.
                        ' Exit Try leaves success False and the shared settings untouched.
                        Utilities.ShowWarningMessage("The selected custom paper size is not supported.")
                        Exit Try
                    End If

                    ' The accepted settings become the application-wide printer settings that
                    ' every activity starts from in SetPrinterAndPageSettings.
                    MySettings.AppPrinterSettings = CType(Utilities.DeepClone(MyPrintDocument.PrinterSettings), Printing.PrinterSettings)

                    'set the values in appprintersettings to the default printer settings for this class
                    MySettings.AppPrinterSettings.DefaultPageSettings.Landscape = MyPrintDocument.DefaultPageSettings.Landscape
                    MySettings.AppPrinterSettings.DefaultPageSettings.PaperSize = MyPrintDocument.DefaultPageSettings.PaperSize
                    MySettings.AppPrinterSettings.DefaultPageSettings.PaperSource = MyPrintDocument.DefaultPageSettings.PaperSource

                    ' Only the bounds change here. Pages already built still use the old
                    ' bounds, and a True result signals that they have changed.
                    SetPageDimensions(MyPrintDocument.DefaultPageSettings.Landscape, MyPrintDocument.DefaultPageSettings.PaperSize.Width, MyPrintDocument.DefaultPageSettings.PaperSize.Height)
                    success = True
                Else
                    'convert margins for metric regional systems
                    If System.Globalization.RegionInfo.CurrentRegion.IsMetric = True AndAlso Not monoDialog Then
                        pageSetupDialog.PageSettings.Margins = Printing.PrinterUnitConvert.Convert( _
                            pageSetupDialog.PageSettings.Margins, _
                            Printing.PrinterUnit.HundredthsOfAMillimeter, _
                            Printing.PrinterUnit.ThousandthsOfAnInch)
                    End If
                End If
                'attempts to run pagesetup when internal printer settings are invalid
            Catch ipc As Printing.InvalidPrinterException
                ' This also catches an invalid printer raised while reading the paper size
                ' after OK.
                Utilities.ShowWarningMessage("Printer is invalid or not installed. At least one valid printer must be installed to access the page setup.")
            End Try
        End Using

        Return success
    End Function

    Public Sub Print()
        'used to send output to the print document that is then printed during the printing process

        'print document has not been designed for printing to a file at this time

        'access printer, if it exists, and exit sub if no printer is installed
        If Not PrintUtilities.PrinterInstalled() Then
            Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessagePrinterNotAvailable"))
            Return
        End If

        'exit if print document do not have valid printer settings
        'print document has been designed to detect invalid printer settings
        'and revert to default print document printer settings.
        'Yet, at runtime a valid printer for the current printer settings must be verified
        If Not PrintUtilities.IsValidPrinter(MyPrintDocument.PrinterSettings.PrinterName) Then
            Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessagePrinterCannotBeAccessed"))
            Return
        End If

        ' Evaluation and Light editions may still print, but only after the user accepts the
        ' banner warning.
        If OkToPrint() = False Then
            If Utilities.ShowYesNoMessage(
            "Only the Word Search, Study Sheet, Missing Letters in Text, and Scrambled Sentences " & _
            "activities can be printed without banners in the " & Utilities.AcquireEdition() & "." & vbCrLf & vbCrLf & _
            "Continue with printing?") = Windows.Forms.DialogResult.No Then
                Return
            End If
        End If

        Using printDialog As New FormPrintDialog

            'copy to all instances
            If MyPrintDocument.PrinterSettings.PrinterName <> MySettings.AppPrinterSettings.PrinterName Then
                ' Brings this document onto the application-wide printer name, which page
                ' setup in any activity can change.
                MyPrintDocument.PrinterSettings.PrinterName = MySettings.AppPrinterSettings.PrinterName
            End If

            'print document has been designed to accept a printer change
            MyPrintDocument.PrinterSettings.MinimumPage = 1
            ' FromPage and ToPage are read later by PrintWorksheets, PrintAnswerKeys and the
            ' PrintPage handler.
            MyPrintDocument.PrinterSettings.MaximumPage = Pages.Count
            MyPrintDocument.PrinterSettings.FromPage = 1
            MyPrintDocument.PrinterSettings.ToPage = Pages.Count
            ' StandardPrintController prints without the status window that the default
            ' Windows Forms controller shows.
            MyPrintDocument.PrintController = New Printing.StandardPrintController
            ' The Graphics origin starts at the top-left margin corner of each printed page.
            MyPrintDocument.OriginAtMargins = True

            printDialog.PrepareDialog(MyPrintDocument, Pages.Count)

            'in the print dialog if the user selects another of the same type print driver, a change printer event is not raised

            'the print dialog calls itself a print document as though it were created by the application run it
            'in the settings of the printdocument in the print dialog the defaultpagesettings margins are not zeroed out

            'select printer via display form
            If printDialog.ShowDialog() = DialogResult.OK Then

                'determines if the dialog should be used again and if its printer settings 
                'or another printer driver have changed
                printDialog.Refresh()

                MyPrintDocument.PrinterSettings = CType(Utilities.DeepClone(printDialog.MyPrinterSettings), Printing.PrinterSettings)

                MyPrintDocument.DefaultPageSettings = CType(Utilities.DeepClone(printDialog.MyPrinterSettings.DefaultPageSettings), Printing.PageSettings)
                If printDialog.PrinterChanged Then
                    PrinterChanged()

                    'after the print dialog makes the printer accessible
                    'the attributes are known in the print dialog of the chosen printer
                    'because we are clearning out the pages of the document

                    '#need to be sure the documentpagesettings has been saved before calling the printerchanged sub

                    MySettings.AppPrinterSettings = CType(Utilities.DeepClone(printDialog.MyPrinterSettings), Printing.PrinterSettings)
                End If

                'implement combo box selections in dialog
                m_EvenOrOddPages = False
                ' Odd or even selection only applies when there is more than one page.
                If Pages.Count > 1 Then
                    If printDialog.RadioButtonOddPages.Checked Or printDialog.RadioButtonEvenPages.Checked Then
                        m_EvenOrOddPages = True
                    End If
                End If

                ' With Regenerate checked, every copy gets a freshly generated exercise set.
                ' Otherwise all copies come from the current one.
                If printDialog.CheckBoxRegenerate.Checked = True Then
                    PrintDocumentWithRegenerate(printDialog.WorksheetCopies, printDialog.AnswerKeyCopies)
                Else
                    PrintDocument(printDialog.WorksheetCopies, printDialog.AnswerKeyCopies)
                End If
            End If

        End Using
    End Sub

    Public Sub PrintTest()
        'used to send output to the print document that is then printed during the printing process

        'print document has not been designed for printing to a file at this time

        'access printer, if it exists, and exit sub if no printer is installed
        If Not PrintUtilities.PrinterInstalled() Then
            Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessagePrinterNotAvailable"))
            Return
        End If

        'exit if print document do not have valid printer settings
        'print document has been designed to detect invalid printer settings
        'and revert to default print document printer settings.
        'Yet, at runtime a valid printer for the current printer settings must be verified
        If Not PrintUtilities.IsValidPrinter(MyPrintDocument.PrinterSettings.PrinterName) Then
            Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessagePrinterCannotBeAccessed"))
            Return
        End If

        'copy to all instances
        If MyPrintDocument.PrinterSettings.PrinterName <> MySettings.AppPrinterSettings.PrinterName Then
            MyPrintDocument.PrinterSettings.PrinterName = MySettings.AppPrinterSettings.PrinterName
        End If

        'print document has been designed to accept a printer change
        MyPrintDocument.PrinterSettings.MinimumPage = 1
        MyPrintDocument.PrinterSettings.MaximumPage = Pages.Count
        MyPrintDocument.PrinterSettings.FromPage = 1
        MyPrintDocument.PrinterSettings.ToPage = Pages.Count
        MyPrintDocument.PrintController = New Printing.StandardPrintController
        MyPrintDocument.OriginAtMargins = True

        PrintDocument(1, 1)
    End Sub

    ''' <summary>
    ''' A printer that supports several copies gets one job per kind, with Copies set to the
    ''' count. Otherwise each copy is its own single-copy job. For example, 3 worksheets on a
    ''' printer with MaximumCopies 1 means three separate jobs. Each job covers FromPage to
    ''' ToPage.
    ''' </summary>
    Public Sub PrintDocument(ByVal worksheets As Short, _
        ByVal answerKeys As Short)
        If MyPrintDocument.PrinterSettings.MaximumCopies > 1 Then
            Try
                PrintWorksheets(worksheets)
                PrintAnswerKeys(answerKeys)
            Catch ipe As Printing.InvalidPrinterException
                Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessagePrinterNotAvailable"))
            End Try
        Else
            Try
                For i As Integer = 0 To worksheets - 1
                    PrintWorksheets(1)
                Next i

                For i As Integer = 0 To answerKeys - 1
                    PrintAnswerKeys(1)
                Next i
            Catch ipe As Printing.InvalidPrinterException
                Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessagePrinterNotAvailable"))
            End Try
        End If
    End Sub

    Public Sub PrintDocumentWithRegenerate( _
        ByVal worksheets As Short, _
        ByVal answerKeys As Short)
        'public sub to handle the printing of files in folders when running onthefly
        'checks to see if a printer is currently connected. prints out one set of files
        MyPrintDocument.PrinterSettings.Collate = True
        Try
            If worksheets > 0 Then
                ' Each worksheet copy is followed by its own keys. The set is regenerated
                ' between copies but not after the last, so the document left on screen is the
                ' one printed last. For example, 2 worksheets and 1 key print worksheet A, key
                ' A, regenerate, worksheet B, key B.
                For worksheetCopies As Integer = 0 To worksheets - 1
                    PrintWorksheets(1)
                    If answerKeys > 0 Then
                        For answerKeyCopies As Integer = 0 To answerKeys - 1
                            PrintAnswerKeys(1)
                        Next
                    End If
                    'only regenerate if more than  onec is requested
                    If worksheetCopies <> worksheets - 1 Then
                        Regenerate()
                    End If
                Next
                Exit Try
            End If

            ' This is only reached when no worksheets are requested, and then each key copy is
            ' a fresh set.
            If answerKeys > 0 Then
                For answerKeyCopies As Integer = 0 To answerKeys - 1
                    PrintAnswerKeys(1)
                    'only regenerate if more than  onec is requested
                    If answerKeyCopies <> answerKeys - 1 Then
                        Regenerate()
                    End If
                Next
            End If
        Catch ipe As Printing.InvalidPrinterException
            Utilities.ShowWarningMessage(My.Resources.ResourceManager.GetString("MessagePrinterNotAvailable"))
        End Try
    End Sub

    Private Sub PrintWorksheets(ByVal worksheets As Short)
        'cannot set the firstindex because the system defined page size of the printer must be available
        'interior view, especially with multiple files to print, not set 

        If worksheets > 0 Then
            ' Both fields are set before Print because the PrintPage handler reads them while
            ' Print runs. Zero or negative counts print nothing.
            m_PrintKey = False
            MyPrintDocument.PrinterSettings.Copies = worksheets

            ' FromPage is one-based and Pages is zero-based, so FromPage 2 starts the job at
            ' Pages(1).
            m_PrintPageCount = MyPrintDocument.PrinterSettings.FromPage - 1
            Try
                MyPrintDocument.Print()
            Catch ipe As ComponentModel.Win32Exception
                'The printer is already paused.  Check to see if another user needs to use the printer. 
                'Or you can ask the system administrator for access to manage the printer. Access is denied.
                Utilities.ShowErrorMessage(My.Resources.ResourceManager.GetString("MessagePrintError"))
            Catch ave As AccessViolationException
                'The printer is already paused.  Check to see if another user needs to use the printer. 
                'Or you can ask the system administrator for access to manage the printer. Access is denied.
                Utilities.ShowErrorMessage(My.Resources.ResourceManager.GetString("MessagePrintError"))
            End Try
        End If
    End Sub

    Private Sub PrintAnswerKeys(ByVal answerKeys As Short)
        'cannot set the firstindex because the system defined page size of the printer must be available
        'interior view, especially with multiple files to print, not set 

        If answerKeys > 0 Then
            m_PrintKey = True
            MyPrintDocument.PrinterSettings.Copies = answerKeys
            m_PrintPageCount = MyPrintDocument.PrinterSettings.FromPage - 1
            Try
                MyPrintDocument.Print()
            Catch ipe As ComponentModel.Win32Exception
                'The printer is already paused.  Check to see if another user needs to use the printer. 
                'Or you can ask the system administrator for access to manage the printer. Access is denied.
                Utilities.ShowErrorMessage(My.Resources.ResourceManager.GetString("MessagePrintError"))
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Called once per page while Print runs. Draws Pages(m_PrintPageCount) at zoom 1 and
    ''' decides whether another page follows.
    ''' </summary>
    Private Sub MyPrintDocumentPrintPage( _
        ByVal sender As Object, _
        ByVal e As Printing.PrintPageEventArgs _
        ) Handles MyPrintDocument.PrintPage

        'indicator for the current page being printed
        Dim myLeft As Integer
        Dim myTop As Integer

        'set the drawing area according to the page settings
        myLeft = e.PageSettings.Margins.Left
        myTop = e.PageSettings.Margins.Top

        PrintUtilities.SetPrinterPageUnit(e.Graphics, myLeft, myTop)

        Try
            PageDraw(Pages(m_PrintPageCount), _
                e.Graphics, myLeft, myTop, 1, m_PrintKey, True)

        Catch ae As ArgumentOutOfRangeException
            ' An index past the end of Pages ends the job and resets the counter.
            e.HasMorePages = False
            m_PrintPageCount = 0
            Exit Sub
        End Try

        'passed from print dialog to form frmworkspace as separate public variables
        '
        'increment the pages to be odd or even pages increments the printpageindex by two
        'the initial assignment to the printpageindex sets either first or second page
        'first page would be set to one when odd pages selected
        'second page would be set to two when even pages is selected
        'always start with oridnal pages

        If m_EvenOrOddPages Then
            ' With odd or even pages selected, the index steps by two. For example, FromPage 2
            ' prints indices 1, 3 and 5, which are pages 2, 4 and 6.
            m_PrintPageCount += 2
        Else
            m_PrintPageCount += 1
        End If

        'In this section print documet.printerSettings.topage performs the same function as 
        'pcounter does for the form frmworkspace.  The two lines of code are the same
        'the value for print document. printersettings.topage is updated in the form frmworkspace
        'before the two print methods are called in the main method of the form frmworkspace
        '
        'exit if the current print page index is less than the total number of pages for the document
        If m_PrintPageCount < MyPrintDocument.PrinterSettings.ToPage Then
            ' The index is zero-based and ToPage is one-based, so the job goes on while index
            ' + 1 <= ToPage. For example, with ToPage 3, the counter becomes 3 after index 2
            ' prints, and the job ends. The reset to 0 leaves the counter ready for the next
            ' job.
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            m_PrintPageCount = 0
        End If
    End Sub

    ''' <summary>
    ''' Full editions may always print and export without banners. Evaluation or Light editions
    ''' depend on OkToPrintForEvaluation, which stays False unless set.
    ''' </summary>
    Private Function OkToPrint() As Boolean
        If Not MyGlobalVariables.Evaluation AndAlso Not MyGlobalVariables.Light Then
            Return True
        End If
        Return OkToPrintForEvaluation
    End Function


    ''' <summary>
    ''' Draws one page onto any Graphics: the screen, a printer page or an image. The order is
    ''' border, background, header, title group, activity content, footer, and the evaluation
    ''' banner last so it lies on top.
    ''' </summary>
    Public Sub PageDraw(ByVal objPage As Page, _
                        ByVal graphics As System.Drawing.Graphics, _
                        ByVal leftOffset As Integer, _
                        ByVal topOffset As Integer, _
                        ByVal zoom As Single, _
                        ByVal drawKey As Boolean, _
                        ByVal toPrinter As Boolean)
        'allows printing of either the original page set or the static page set for Study Sheet
        'non static pages are erased and recreated at each new print call

        If graphics Is Nothing Then
            Throw New ArgumentNullException("graphics")
        End If

        If objPage Is Nothing Then
            Throw New ArgumentNullException("objPage")
        End If

        'need to disable the borders because this sub is called from the printpagehandler and
        'in the redrawpage method. text point size and leading can still use scaling

        Dim documentPageNumber As Integer = objPage.PageNumber + 1
        Dim stringFormat As System.Drawing.StringFormat

        'smaller resolution is used for drawing on the screen and screen-dependent font measurements 
        'larger resolution is used for drawing on the printer and printer-dependent font measurements
        'This is important because all drawing is scaled from whatever resolution is used to define the graphics object

        'This is not a printer device and must clear the graphic area
        graphics.Clear(System.Drawing.Color.White)

        ' Clearing to white just above matters for image export, since a new 24-bit Bitmap
        ' starts black.
        If toPrinter Then
            ' Assigning FormatFlags replaces the preset's flags, so only NoClip remains set in
            ' either branch.
            stringFormat = System.Drawing.StringFormat.GenericTypographic
            stringFormat.FormatFlags = StringFormatFlags.NoClip
            graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.SystemDefault
        Else
            stringFormat = System.Drawing.StringFormat.GenericDefault
            stringFormat.FormatFlags = StringFormatFlags.NoClip
            graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.SystemDefault
            graphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.Default
            graphics.TextContrast = 4
        End If

        'Draw border
        If MyBorderProperties.Visible Then
            objPage.DrawBorder(graphics, leftOffset, topOffset, zoom, _
                MyBorderProperties.MyColor, CInt(MyBorderProperties.LineWidth))
        End If

        'Draw background first

        If MyBackgroundProperties.Visible Then
            objPage.DrawBackground(graphics, leftOffset, topOffset, zoom, _
                MyBackgroundProperties.MyBackgroundImage)
        End If

        'Draw headers and footers next

        'only the header belongs to the page

        'draw header
        If Not objPage.Header Is Nothing Then
            ' The page number is set immediately before each draw, so SetPageNumber must stay
            ' ahead of Draw for header and footer. The number is one-based, so page 0 shows as
            ' 1.
            objPage.Header.SetPageNumber(documentPageNumber)
            objPage.Header.Draw(graphics, leftOffset, topOffset, zoom, stringFormat)
        End If

        'draw titlegroup
        If Not objPage.TitleGroup Is Nothing Then
            objPage.TitleGroup.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        End If

        'draw specific activity properties
        Draw(objPage.PageNumber, graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

        If Not objPage.Footer Is Nothing Then
            objPage.Footer.SetPageNumber(documentPageNumber)
            objPage.Footer.Draw(graphics, leftOffset, topOffset, zoom, stringFormat)
        End If

        ' Only printer output gets the banner. ExportAsImage refuses outright instead, and
        ' screen drawing shows none.
        If toPrinter Then
            If OkToPrint() = False Then
                objPage.DrawEvaluationBanner(graphics, leftOffset, topOffset, zoom)
            End If
        End If
        stringFormat.Dispose()
    End Sub

    ''' <summary>Exports the current page as an image.</summary>
    ''' <remarks></remarks>
    Public Function ExportAsImage() As Boolean
        ' Image export is refused rather than bannered, because PageDraw adds the banner only
        ' for printer output.
        If Not OkToPrint() Then
            Utilities.ShowWarningMessage(
                "Only the Word Search, Study Sheet, Missing Letters in Text, and Scrambled Sentences " & _
                "activities can be exported as an image in the " & Utilities.AcquireEdition() & ".")
            Return False
        End If
        Dim width As Integer
        Dim height As Integer
        Dim image As System.Drawing.Bitmap = Nothing
        Dim imageGraphics As System.Drawing.Graphics = Nothing

        Try
            Dim saveDialog As New SaveFileDialog
            saveDialog.AddExtension = True
            saveDialog.ValidateNames = True
            saveDialog.OverwritePrompt = True
            saveDialog.InitialDirectory = FolderFileUtilities.AcquireExportFolder()
            saveDialog.DefaultExt = ".bmp"
            saveDialog.Filter = "Windows Bitmap (*.bmp)|*.bmp|" & _
                "Graphics Interchange format (*.gif)|*.gif|" & _
                "JPEG File Interchange Format (*.jpg)|*.jpg;*.jpeg|" & _
                "Portable Network Graphics (*.png)|*.png|" & _
                "Tagged Imaged File Format (*.tif)|*.tif;*.tiff"
            Dim filePath As String

            Dim filterIndex As Integer
            If saveDialog.ShowDialog() = DialogResult.OK Then
                filePath = saveDialog.FileName
                If filePath = Nothing Then
                    Return False
                End If
                ' FilterIndex is one-based, so it is shifted down to index imageFormat; the
                ' fourth filter, PNG, selects imageFormat(3). The saved format follows the
                ' selected filter, not the typed extension.
                filterIndex = saveDialog.FilterIndex - 1
            Else
                Return False
            End If

            ' The chosen folder becomes the starting folder for later exports.
            If Path.GetDirectoryName(filePath) <> MySettings.AppSettings.ExportFolder Then
                MySettings.AppSettings.ExportFolder = Path.GetDirectoryName(filePath)
            End If

            saveDialog.Dispose()

            Utilities.PauseForEvents(100)
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            'set the parameters
            Dim imageFormat(4) As System.Drawing.Imaging.ImageFormat
            imageFormat(0) = System.Drawing.Imaging.ImageFormat.Bmp
            imageFormat(1) = System.Drawing.Imaging.ImageFormat.Gif
            imageFormat(2) = System.Drawing.Imaging.ImageFormat.Jpeg
            imageFormat(3) = System.Drawing.Imaging.ImageFormat.Png
            imageFormat(4) = System.Drawing.Imaging.ImageFormat.Tiff

            'convert the main graphics information to a bitmap
            width = BoundsWidth
            ' One pixel per bound unit at zoom 1, so an 850 x 1100 portrait page becomes an
            ' 850 x 1100 pixel image.
            height = BoundsHeight

            'create graphic image for current page
            image = New System.Drawing.Bitmap(width, height, Imaging.PixelFormat.Format24bppRgb)
            imageGraphics = System.Drawing.Graphics.FromImage(image)

            ' A CurrentPage past the last page is reset to the first page, and the reset is
            ' kept.
            If CurrentPage > Pages.Count - 1 Then
                CurrentPage = 0
            End If

            'draw active page
            PageDraw(Pages(CurrentPage), _
                imageGraphics, 0, 0, 1, _
                ShowAnswerKey, False)

            'save as selected image type in handler
            image.Save(filePath, imageFormat(filterIndex))

            Return True
        Finally
            If Not imageGraphics Is Nothing Then
                imageGraphics.Dispose()
            End If

            If Not image Is Nothing Then
                image.Dispose()
            End If

            Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Shows the export options, asks for a file, then writes the worksheet and, when chosen,
    ''' the answer key to a second file beside it. Evaluation and Light editions continue only
    ''' after the user accepts the banner warning.
    ''' </summary>
    Public Sub ExportAsPdf()
        If Not OkToPrint() Then
            If Utilities.ShowYesNoMessage(
                "Only the Word Search, Study Sheet, Missing Letters in Text, and Scrambled Sentences " & _
                "activities can be exported as a PDF without banners in the " & Utilities.AcquireEdition() & "." & vbCrLf & vbCrLf & _
                "Continue with export?") = Windows.Forms.DialogResult.No Then
                Return
            End If
        End If

        Dim exportPdfForm As New FormExportPdf
        Dim result As DialogResult = exportPdfForm.ShowDialog()
        If result <> DialogResult.OK Then
            exportPdfForm.Dispose()
            Return
        End If

        Dim makeWorksheet As Boolean = exportPdfForm.CheckBoxWorksheet.Checked
        Dim makeKey As Boolean = exportPdfForm.CheckBoxKey.Checked
        exportPdfForm.Dispose()
        If (makeWorksheet = False) And (makeKey = False) Then
            Return
        End If

        Dim filePath As String = String.Empty
        Dim saveDialog As New SaveFileDialog
        With saveDialog
            .ValidateNames = True
            .DefaultExt = ".pdf"
            .AddExtension = True
            ' A key ending in ".vws" loses those four characters, so "unit1.vws" suggests
            ' "unit1".
            If Me.Key.EndsWith(".vws", StringComparison.OrdinalIgnoreCase) Then
                .FileName = Me.Key.Substring(0, Me.Key.Length - 4)
            Else
                .FileName = Me.Key
            End If
            .OverwritePrompt = True
            .InitialDirectory = FolderFileUtilities.AcquireExportFolder()
            .Filter = "PDF File (*.pdf)|*.pdf"
        End With

        Dim success As Boolean
        Dim cancel As Boolean
        If saveDialog.ShowDialog() = DialogResult.OK Then
            filePath = saveDialog.FileName
            If filePath = String.Empty Then
                saveDialog.Dispose()
                Return
            End If
            ' The ".pdf" ending must be in place here, because the key file name below is made
            ' by cutting off the last four characters.
            If Not filePath.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase) Then
                filePath &= ".pdf"
            End If
            If Path.GetDirectoryName(filePath) <> MySettings.AppSettings.ExportFolder Then
                MySettings.AppSettings.ExportFolder = Path.GetDirectoryName(filePath)
            End If
            saveDialog.Dispose()
        Else
            saveDialog.Dispose()
            Return
        End If

        'create progress form
        Dim progBox As New FormExportWait()
        progBox.Left = CInt((FormWorkspace.Width - progBox.Width) / 2)
        progBox.Top = CInt((FormWorkspace.Height - progBox.Height) / 2)
        ' Each page costs four increments in ExportPdf, and the count doubles when both files
        ' are made. The extra 6 covers the start and file steps. For example, 3 pages with
        ' both files gives 3 * 4 * 2 + 6 = 30. The run uses 29 increments, and the bar is then
        ' set to 30.
        Dim total As Integer = Me.Pages.Count * 4 '4 actions for each page
        If makeKey = True Then
            If makeWorksheet = True Then
                'increment twice as much
                total = total * 2
            End If
        End If
        total = total + 6
        progBox.ProgressBar1.Maximum = total
        ' Cleared before the form is shown so that a cancel from an earlier export does not
        ' stop this one.
        m_ExportCanceled = False
        AddHandler progBox.ExportCanceled, AddressOf ExportCanceled
        progBox.Show()
        PauseForEvents(200)
        Cursor.Current = Cursors.WaitCursor

        progBox.ProgressBar1.Increment(1)
        progBox.ProgressBar1.Refresh()

        'first save worksheet
        If makeWorksheet Then
            ' A False result, from either a cancel or an error, skips the key.
            success = ExportPdf(filePath, False, progBox.ProgressBar1)
            If success = False Then
                'canceled operation or error
                cancel = True
            End If
        End If

        'save key 
        If makeKey And Not cancel Then
            ' For example, "list.pdf" becomes "list_key.pdf".
            filePath = filePath.Substring(0, filePath.Length - 4) & "_key.pdf"
            success = ExportPdf(filePath, True, progBox.ProgressBar1)
        End If

        'short pause
        If Not m_ExportCanceled And Not cancel Then
            progBox.ProgressBar1.Value = total
            progBox.ProgressBar1.Refresh()
            PauseForEvents(1000)
        End If

        progBox.Hide()
        Cursor.Current = Cursors.Default
        ' A font substitution replaces the success message with the substitution notice, which
        ' is shown once and then cleared.
        If success And FormWorkspace.PdfFontSubstitution = String.Empty Then
            ShowInfoMessage("Export was successful.")
        End If
        If Not success AndAlso m_ExportCanceled Then
            ShowInfoMessage("Export was canceled.")
        End If
        If FormWorkspace.PdfFontSubstitution <> String.Empty Then
            ShowInfoMessage("The font " & FormWorkspace.PdfFontSubstitution & _
                " was incompatible with the PDF engine and a font substitution was made. " & _
                "For best results, please select a different font.")
            FormWorkspace.PdfFontSubstitution = String.Empty
        End If
        If progBox IsNot Nothing Then progBox.Dispose()
    End Sub
    ''' <summary>
    ''' Builds every page in memory, then writes the file in one step. Returns False on cancel,
    ''' when the file cannot be opened for writing, or when generation throws, and True
    ''' otherwise.
    ''' </summary>
    Public Function ExportPdf(ByVal filePath As String, _
        ByVal drawKey As Boolean, ByVal progressBar As ProgressBar) As Boolean

        Dim pdfDocument As New dbAutoTrack.PDFWriter.Document
        With pdfDocument
            .Title = ActivityName
            .Author = Environment.UserName
            .Creator = "Vocabulary Worksheet Factory"
            .Compress = False
        End With

        ' The worksheet's paper and orientation, as a save stores them.
        SaveDocumentPageSettings()
        Dim pageSize As dbAutoTrack.PDFWriter.PageSize = GetPdfPageSize(DocumentPageSettings.PaperName)
        Dim pageOrientation As dbAutoTrack.PDFWriter.PageOrientation = GetPdfPageOrientation(DocumentPageSettings.Landscape)

        Dim pageNumber As Integer
        Dim pdfPage As dbAutoTrack.PDFWriter.Page = Nothing
        Dim topOffset As Integer = MyPrintDocument.DefaultPageSettings.Margins.Top
        For Each documentPage As Page In Me.Pages
            ' The pause lets the progress form's cancel event run, and the flag is checked
            ' right after.
            PauseForEvents(500)
            If m_ExportCanceled = True Then
                Exit For
            End If
            progressBar.Increment(1)
            progressBar.Refresh()

            pdfPage = New dbAutoTrack.PDFWriter.Page(pageSize, pageOrientation)
            ' Page-level parts come from the Page. Activity content comes from DrawPdf, using
            ' the zero-based pageNumber counted alongside the loop.
            documentPage.DrawPdf(pdfPage.Graphics, drawKey)
            progressBar.Increment(1)
            progressBar.Refresh()
            Me.DrawPdf(pageNumber, pdfPage.Graphics, drawKey)


            'Draw Evaluation Information. carefully implemented to avoid access to any licence key or license location
            progressBar.Increment(1)
            progressBar.Refresh()
            If OkToPrint() = False Then
                documentPage.DrawEvaluationBannerPdf(pdfPage.Graphics, topOffset)
            End If
            progressBar.Increment(1)
            progressBar.Refresh()

            pdfDocument.Pages.Add(pdfPage)
            pageNumber += 1
        Next
        PauseForEvents(500)
        ' A cancel during the last page is caught here, before the file is opened, so a
        ' canceled export creates no file.
        If m_ExportCanceled = True Then
            Return False
        End If

        Dim fileStream As FileStream = FolderFileUtilities.OpenFileStreamWrite(filePath, False)
        If fileStream Is Nothing Then
            Return False
        End If
        If fileStream.CanWrite = False Then
            Return False
        End If
        Dim generateFailed As Boolean
        Try
            progressBar.Increment(1)
            progressBar.Refresh()
            pdfDocument.Generate(fileStream)
        Catch ex As Exception
            Utilities.ShowErrorMessage("File could not be saved. Reason: " & ex.Message)
            generateFailed = True
        Finally
            progressBar.Increment(1)
            progressBar.Refresh()
            fileStream.Flush()
            fileStream.Close()
            fileStream.Dispose()
        End Try
        If generateFailed Then
            File.Delete(filePath)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes both worksheet and key with no progress or cancel. filePath must end in a
    ''' four-character extension such as ".pdf", which is replaced to form the key file name.
    ''' </summary>
    Public Sub ExportAsPdfTest(ByVal filePath As String)
        'test
        Dim makeWorksheet As Boolean = True
        Dim makeKey As Boolean = True
        Dim success As Boolean
        Dim cancel As Boolean

        'first save worksheet
        If makeWorksheet Then
            success = ExportPdfTest(filePath, False)
            If success = False Then
                'canceled operation or error
                cancel = True
            End If
        End If

        'save key 
        If makeKey And Not cancel Then
            filePath = filePath.Substring(0, filePath.Length - 4) & "_key.pdf"
            success = ExportPdfTest(filePath, True)
        End If

    End Sub
    ''' <summary>
    ''' Builds the same pages as ExportPdf, but exceptions from Generate reach the caller.
    ''' </summary>
    Public Function ExportPdfTest(ByVal filePath As String, _
        ByVal drawKey As Boolean) As Boolean

        Dim pdfDocument As New dbAutoTrack.PDFWriter.Document
        With pdfDocument
            .Title = ActivityName
            .Author = Environment.UserName
            .Creator = "Vocabulary Worksheet Factory"
            .Compress = False
        End With

        Dim pageSize As dbAutoTrack.PDFWriter.PageSize = GetPdfPageSize(DocumentPageSettings.PaperName)
        Dim pageOrientation As dbAutoTrack.PDFWriter.PageOrientation = GetPdfPageOrientation(DocumentPageSettings.Landscape)

        Dim pageNumber As Integer
        Dim pdfPage As dbAutoTrack.PDFWriter.Page = Nothing
        Dim topOffset As Integer = MyPrintDocument.DefaultPageSettings.Margins.Top
        For Each documentPage As Page In Me.Pages
            pdfPage = New dbAutoTrack.PDFWriter.Page(pageSize, pageOrientation)
            documentPage.DrawPdf(pdfPage.Graphics, drawKey)
            Me.DrawPdf(pageNumber, pdfPage.Graphics, drawKey)
            If OkToPrint() = False Then
                documentPage.DrawEvaluationBannerPdf(pdfPage.Graphics, topOffset)
            End If
            pdfDocument.Pages.Add(pdfPage)
            pageNumber += 1
        Next

        Dim fileStream As FileStream = FolderFileUtilities.OpenFileStreamWrite(filePath, False)
        If fileStream Is Nothing Then
            Return False
        End If
        Try
            pdfDocument.Generate(fileStream)
        Finally
            fileStream.Flush()
            fileStream.Close()
            fileStream.Dispose()
        End Try
        Return True
    End Function

    Private Sub ExportCanceled(ByVal sender As Object, ByVal e As Events.MyEventArgs)
        m_ExportCanceled = True
    End Sub

    ''' <summary>
    ''' For each browsable property of myValue's type, sets a test value on this activity and
    ''' regenerates. Fonts, colors and strings get fixed values, Int32 values go up by one, and
    ''' Booleans flip. Image, Int64, Decimal, Single and enum properties are left unchanged.
    ''' </summary>
    Public Sub TestProperties(ByVal myValue As Object)
        Dim testFont As New Font("Times New Roman", 12, FontStyle.Italic)
        Dim testColor As Color = Color.LawnGreen

        Try
            Dim pInfo() As System.Reflection.PropertyInfo
            Dim pInfoItem As System.Reflection.PropertyInfo
            Dim typeName As String = String.Empty
            Dim value As String = String.Empty
            pInfo = myValue.GetType().GetProperties()

            For Each pInfoItem In pInfo
                typeName = pInfoItem.PropertyType.Name

                If IsBrowsable(pInfoItem) = False Then Continue For

                Select Case typeName
                    Case "Image"
                        'not changeable, testframework is restructuring

                    Case "Font"
                        pInfoItem.SetValue(Me, testFont, Nothing)
                        RegenerateAfterPropertyTest()

                    Case "Color"
                        pInfoItem.SetValue(Me, testColor, Nothing)
                        RegenerateAfterPropertyTest()

                    Case "Int64"
                        'not changeable, testframework is restructuring

                    Case "Decimal"
                        'is not changeable, prevents document restructuring

                    Case "Single"
                        'not used by specialized pdfs

                    Case "Int32"
                        value = CStr(pInfoItem.GetValue(Me, Nothing))
                        'default paper sizes transitoned upon change
                        pInfoItem.SetValue(Me, CInt(value) + 1, Nothing)
                        RegenerateAfterPropertyTest()

                    Case "String"
                        pInfoItem.SetValue(Me, "This is a test.", Nothing)
                        RegenerateAfterPropertyTest()

                    Case "Boolean"
                        value = CStr(pInfoItem.GetValue(Me, Nothing))
                        ' CStr of a Boolean gives "True" or "False", so this branch flips the
                        ' value.
                        If value = "False" Then
                            pInfoItem.SetValue(Me, True, Nothing)
                        Else
                            pInfoItem.SetValue(Me, False, Nothing)
                        End If
                        RegenerateAfterPropertyTest()

                    Case Else
                        If pInfoItem.PropertyType.IsEnum = True Then
                            Continue For
                        End If
                End Select
            Next
        Catch ae As IOException
            Utilities.ShowErrorMessage(ae.Message)
        Finally

        End Try
    End Sub

    Private Sub RegenerateAfterPropertyTest()
        RefreshPropertyGrid()
        Regenerate()
        PauseForEvents(1000)
    End Sub

#End Region

#Region " IDisposable Support "

    ' To detect redundant calls
    Private disposedValue As Boolean
    ''' <summary>
    ''' Subclasses supply these. LoadLegacyActivitySettings is what LoadActivitySettings calls
    ''' for version 3 files.
    ''' </summary>
    Public MustOverride Sub RefreshPropertyGrid()
    Public MustOverride Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, _
        ByVal loadSettingsOnly As Boolean)
    Public MustOverride Sub CloseActivity()
    Public MustOverride Sub RunTests()

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are disposed once, and later calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                m_OpenedDocumentVersion = Nothing

                'release unmanaged resources used by object
                If Me.MyPrintDocument IsNot Nothing Then
                    Me.MyPrintDocument.Dispose()
                End If
                If _activityDataTable IsNot Nothing Then
                    _activityDataTable.Dispose()
                End If
                If _objPages IsNot Nothing Then
                    _objPages.Dispose()
                End If
                If _propertyExpansion IsNot Nothing Then
                    _propertyExpansion.Dispose()
                End If

                If _myHeader IsNot Nothing Then
                    _myHeader.Dispose()
                End If
                If _myFooter IsNot Nothing Then
                    _myFooter.Dispose()
                End If
                If _myTitleGroup IsNot Nothing Then
                    _myTitleGroup.Dispose()
                End If

                If _myHeaderProperties IsNot Nothing Then
                    _myHeaderProperties.Dispose()
                End If
                If _myFooterProperties IsNot Nothing Then
                    _myFooterProperties.Dispose()
                End If
                If _myTitleGroupProperties IsNot Nothing Then
                    _myTitleGroupProperties.Dispose()
                End If

                ' PageGraphics is disposed here too, so a Graphics assigned to it becomes
                ' owned by this activity.
                If _pageGraphics IsNot Nothing Then
                    _pageGraphics.Dispose()
                End If
                _documentPageSettings = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
