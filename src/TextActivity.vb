' Base class for text activities, which pairs a UserInterfaceText display with a RichTextBlock
' that holds the chosen file's content. The constructor connects display and property-grid events
' to handlers. When the display raises LoadActivityText, LoadTextFile reads the file into
' RichTextBlock as RTF and then calls ClearPrevious and Regenerate. Every Initiate overload runs
' the base setup, then lists the text folder and highlights the current file. DrawPage builds the
' page bitmap and PageGraphics, and RedrawPage reuses them, so DrawPage must run before
' RedrawPage.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Xml.XPath
Imports ZallaLor.VocabularyWF4.DataMethods
Imports ZallaLor.VocabularyWF4.Events

Public MustInherit Class TextActivity
    Inherits Activity
    ''' <summary>
    ''' Created at field initialisation because the constructor attaches handlers to this instance
    ''' and its property grid; an instance assigned later through the setter does not receive those
    ''' handlers.
    ''' </summary>
    Private _display As UserInterfaceText = New UserInterfaceText
    ''' <summary>
    ''' Receives the loaded file's content, always as RTF; it is disposed together with the display.
    ''' </summary>
    Private _richTextBlock As New RichTextBlock
    ''' <summary>
    ''' Path of the last file chosen in the display; ShowTextFileDisplay uses it to highlight that
    ''' file in the list.
    ''' </summary>
    Private _textCollectionFilePath As String = String.Empty
    Private disposedValue As Boolean

#Region "Public Members"
    Public Property Display() As UserInterfaceText
        Get
            Return _display
        End Get
        Set(ByVal value As UserInterfaceText)
            _display = value
        End Set
    End Property
    Public Property RichTextBlock() As RichTextBlock
        Get
            Return _richTextBlock
        End Get
        Set(ByVal value As RichTextBlock)
            _richTextBlock = value
        End Set
    End Property
    ''' <summary>
    ''' Browsable(True) makes the path visible when the object is shown in a property grid.
    ''' </summary>
    <Browsable(True)> _
    Public Property TextCollectionFilePath() As String
        Get
            Return _textCollectionFilePath
        End Get
        Set(ByVal value As String)
            _textCollectionFilePath = value
        End Set
    End Property
#End Region
#Region "Constructors and Destructors"
    Protected Sub New()
        ActivityType = "Text"
        ' set display properties
        Display.Dock = DockStyle.Fill
        ' Loading a file is driven entirely by the display raising LoadActivityText.
        AddHandler Display.LoadActivityText, AddressOf LoadTextFile
        AddHandler Display.MyPropertyGrid.OnRefresh, AddressOf OnDocumentRefresh
        AddHandler Display.MyPropertyGrid.OnGenerate, AddressOf OnExerciseSetGenerate
        AddHandler Display.MyPropertyGrid.OnEditText, AddressOf OnEditText
        AddHandler Display.MyPropertyGrid.OnEditTitleGroup, AddressOf OnEditTitleGroup

    End Sub
    ''' <summary>
    ''' Property-grid edit requests are filtered here, so only the EditText id opens the text
    ''' editor.
    ''' </summary>
    Friend Sub OnEditText(ByVal sender As Object, ByVal e As EditEventArgs)
        If e.PropertyId = PropertyIdEnumeration.EditText Then
            Display.EditText()
        End If
    End Sub
#End Region
#Region "Public Methods"
    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ShowTextFileDisplay()
    End Sub
    Public Overrides Sub Initiate(filePath As String, version As Integer)
        MyBase.Initiate(filePath, version)
        ShowTextFileDisplay()
    End Sub
    Public Overrides Sub Initiate(options As WizardOptions)
        MyBase.Initiate(options)
        ShowTextFileDisplay()
    End Sub
    Public Overrides Function AcquireDisplay() As UserControl
        Return Display
    End Function
    Public Overrides Function AcquireDisplayWidth() As Single
        Return Display.PanelLeft.Width
    End Function
    Public Overrides Function AcquireDisplayHeight() As Single
        Return Display.PanelLeft.Height
    End Function
    Public Overrides Sub RefreshPropertyGrid()
        Display.MyPropertyGrid.Refresh()
    End Sub
    Public Overrides Sub RefreshDataFiles()
        Display.RefreshFiles()
    End Sub
    Public Overrides Sub SelectDataFileForTesting()
        Display.SelectDataFile("The Hare and the Tortoise.rtf")
    End Sub
    ''' <summary>
    ''' Display all files in the text file directory.
    ''' </summary>
    Public Sub ShowTextFileDisplay()
        ' If the text files folder is missing, no list is shown and nothing is highlighted.
        If Directory.Exists(FolderFileUtilities.AcquireTextFilesFolder) Then
            Display.ShowFiles(FolderFileUtilities.AcquireTextFilesFolder)
            Display.HighlightSelectedFile(TextCollectionFilePath)
        End If
    End Sub
    Private Sub LoadTextFile(ByVal sender As Object, ByVal e As LoadActivityTextEventArgs)
        ' Will load both plain text and RTF files
        If e Is Nothing Then
            Throw New ArgumentNullException("e")
        End If
        ' The block is cleared and the path is recorded before the file is opened, so a failed
        ' open leaves an empty block while TextCollectionFilePath still holds the new path.
        Me.RichTextBlock.RtfText = String.Empty
        TextCollectionFilePath = e.Path
        ' Read all contents of selected text file into a string.
        Dim data As StreamReader
        ' The reader is given Encoding.Default, but because byte-order-mark detection is on, a BOM
        ' in the file overrides that encoding. Each open failure shows a warning and returns
        ' early, which skips ClearPrevious and Regenerate.
        Try
            data = New StreamReader(e.Path, Encoding.Default, True)
        Catch ex As ArgumentNullException
            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
            Exit Sub
        Catch ex As ArgumentException
            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
            Exit Sub
        Catch ex As NotSupportedException
            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
            Exit Sub
        Catch ex As DirectoryNotFoundException
            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
            Exit Sub
        Catch ex As FileNotFoundException
            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
            Exit Sub
        Catch ex As IOException
            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
            Exit Sub
        Catch ex As UnauthorizedAccessException
            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
            Exit Sub
        End Try
        ' Comparing the upper-cased extension makes "Fable.rtf" and "Fable.Rtf" both give ".RTF";
        ' any other extension, or none, is read as plain text.
        Dim dataExtension As String = Path.GetExtension(e.Path).ToUpperInvariant
        Dim RtfText As String = String.Empty
        Dim plainText As String = String.Empty
        Select Case dataExtension
            Case ".RTF"
                RtfText = data.ReadToEnd
                ' Embedded RTF objects are removed before the text is stored.
                Me.RichTextBlock.RtfText = RichTextUtilities.RemoveRtfObjects(RtfText)
            Case Else ' convert plain text to RTF
                plainText = data.ReadToEnd
                Me.RichTextBlock.RtfText = RichTextUtilities.ConvertPlaintextToRichText(plainText)
        End Select
        data.Close()
        ' Derived classes clear their earlier output here, before Regenerate rebuilds it from the
        ' new text.
        ClearPrevious()
        Regenerate()
    End Sub
    ''' <summary>
    ''' Empty hook for derived classes to override.
    ''' </summary>
    Public Overridable Sub ClearPrevious()

    End Sub
    Public Overrides Sub SaveActivitySettings()
        ' The grid's expansion state is captured first so that the base XML save includes it.
        PropertyExpansion = Display.MyPropertyGrid.SavePropertyExpansion(PropertyExpansion)
        MyBase.SaveActivitySettings() 'save as xml   
    End Sub
    Public Overrides Sub DrawPage()
        ' Bounds or zoom values outside range are replaced. For example, a width of 150 becomes
        ' 850 and a zoom of 0.1 becomes 0.25, which gives CInt(212.5) = 212 pixels, since CInt
        ' rounds halves to even.
        If BoundsWidth < 200 Then BoundsWidth = 850
        If BoundsHeight < 200 Then BoundsHeight = 1100
        If Zoom < 0.25 Then Zoom = 0.25D
        If Zoom > 3.0 Then Zoom = 3D

        ' Create a new bitmap to be drawn upon (will be the same size as the page picture box)
        Display.PictureBoxPage.Width = CInt(BoundsWidth * Zoom)
        Display.PictureBoxPage.Height = CInt(BoundsHeight * Zoom)
        ' The margin button sits 10 pixels past the page's bottom-right corner.
        Display.ButtonBottomMargin.Top = Display.PictureBoxPage.Top + Display.PictureBoxPage.Height + 10
        Display.ButtonBottomMargin.Left = Display.PictureBoxPage.Left + Display.PictureBoxPage.Width + 10
        ' The old image is kept so it can be disposed only after the picture box points at the new
        ' bitmap. The old PageGraphics is disposed before being replaced.
        Dim oldImage As Image = Display.PictureBoxPage.Image
        If PageGraphics IsNot Nothing Then PageGraphics.Dispose()
        Display.PictureBoxPage.Image = New Bitmap(Display.PictureBoxPage.Width, Display.PictureBoxPage.Height, Imaging.PixelFormat.Format24bppRgb)
        If oldImage IsNot Nothing Then oldImage.Dispose()
        PageGraphics = Graphics.FromImage(Display.PictureBoxPage.Image)

        ' Determine which page is being displayed - silently sets to the last page
        If CurrentPage > Pages.Count - 1 Then CurrentPage = Pages.Count - 1
        If CurrentPage < 0 Then CurrentPage = 0

        ' Draw the current page on the page bitmap
        PageDraw(Pages(CurrentPage), PageGraphics, 0, 0, CSng(Zoom), ShowAnswerKey, False)

        ' Make sure the page is displayed
        Display.PictureBoxPage.Visible = True
        Display.PictureBoxPage.Refresh()
    End Sub
    Public Overrides Sub RedrawPage()
        ' choose redraw over draw if possible, to save time
        If CurrentPage > Pages.Count - 1 Then CurrentPage = Pages.Count - 1 ' user has removed pages
        PageDraw(Pages(CurrentPage), PageGraphics, 0, 0, CSng(Zoom), ShowAnswerKey, False)
        Display.PictureBoxPage.Refresh()
    End Sub
#End Region
#Region "Legacy XML Methods"
    ''' <summary>
    ''' This subroutine is deprecated.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)

    End Sub
#End Region
#Region "Terminate"
    Public Overrides Sub CloseActivity()
        ' Settings are saved on close only when the display's save-options box is checked.
        If Display.CheckBoxSaveOptions.Checked = True Then SaveActivitySettings()
    End Sub
#Region "    IDisposable Support"

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes repeated Dispose calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                ' Handlers are removed before the display is disposed so that the display no
                ' longer references this activity.
                RemoveHandler Display.LoadActivityText, AddressOf LoadTextFile
                RemoveHandler Display.MyPropertyGrid.OnRefresh, AddressOf OnDocumentRefresh
                RemoveHandler Display.MyPropertyGrid.OnGenerate, AddressOf OnExerciseSetGenerate
                RemoveHandler Display.MyPropertyGrid.OnEditTitleGroup, AddressOf OnEditTitleGroup

                If Me._richTextBlock IsNot Nothing Then
                    Me._richTextBlock.Dispose()
                End If

                If Me._display IsNot Nothing Then
                    Me._display.Dispose()
                End If
                MyBase.Dispose(disposing)
            End If
        End If
        ' The flag is set even when disposing is False, so any later call skips all cleanup.
        Me.disposedValue = True
    End Sub

#End Region
#End Region
End Class
