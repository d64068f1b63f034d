' Base for miscellaneous activities. It owns a UserInterfaceMiscellaneous control, docks it to
' fill its parent and routes the control's property-grid events to inherited handlers. DrawPage
' clamps page size and zoom, creates a new bitmap for the picture box and draws the current page
' into it. RedrawPage repaints into that same bitmap, so DrawPage must have run first. Dispose
' unhooks the events, disposes the control and then disposes the base.
Imports System.Xml.XPath

Public MustInherit Class MiscActivity
    Inherits Activity

#Region "Display Property (UI)"

    Private _display As New UserInterfaceMiscellaneous
    Public Property Display() As UserInterfaceMiscellaneous
        Get
            Return _display
        End Get
        Set(ByVal value As UserInterfaceMiscellaneous)
            _display = value
        End Set
    End Property

#End Region

#Region "Constructors"

    Protected Sub New()
        Me.ActivityType = "Miscellaneous"
        Me.Display.Dock = DockStyle.Fill

        ' These handlers are removed again in Dispose, so any handler added here needs a matching
        ' RemoveHandler there.
        AddHandler Me.Display.MyPropertyGrid.OnRefresh, AddressOf OnDocumentRefresh
        AddHandler Me.Display.MyPropertyGrid.OnGenerate, AddressOf OnExerciseSetGenerate
        AddHandler Me.Display.MyPropertyGrid.OnEditTitleGroup, AddressOf OnEditTitleGroup
    End Sub

#End Region

#Region "IActivityFunctions Overriden Subs"

    Public Overrides Function AcquireDisplay() As System.Windows.Forms.UserControl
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

    ''' <summary>
    ''' Stores the grid's expansion state in PropertyExpansion before the base save runs.
    ''' </summary>
    Public Overrides Sub SaveActivitySettings()
        Me.PropertyExpansion = Display.MyPropertyGrid.SavePropertyExpansion(Me.PropertyExpansion)
        MyBase.SaveActivitySettings()
    End Sub

    Public Overrides Sub DrawPage()

        ' Sizes under 200 fall back to 850 by 1100, and zoom is held between 0.25 and 3. For
        ' example, zoom 1.5 gives a 1275 by 1650 picture box.
        If Me.BoundsWidth < 200 Then Me.BoundsWidth = 850
        If Me.BoundsHeight < 200 Then Me.BoundsHeight = 1100

        If Me.Zoom < 0.25 Then Me.Zoom = 0.25
        If Me.Zoom > 3 Then Me.Zoom = 3

        Display.PictureBoxPage.Width = CInt(Me.BoundsWidth * Me.Zoom)
        Display.PictureBoxPage.Height = CInt(Me.BoundsHeight * Me.Zoom)

        ' Keeps the margin button 10 pixels beyond the page's bottom-right corner.
        Display.ButtonBottomMargin.Top = Display.PictureBoxPage.Top + Display.PictureBoxPage.Height + 10
        Display.ButtonBottomMargin.Left = Display.PictureBoxPage.Left + Display.PictureBoxPage.Width + 10

        ' The old image is disposed only after the new bitmap is assigned, so the picture box
        ' never holds a disposed image. The old Graphics is disposed before a new one is made on
        ' the new bitmap.
        Dim oldImage As Image = Display.PictureBoxPage.Image
        If PageGraphics IsNot Nothing Then PageGraphics.Dispose()
        Display.PictureBoxPage.Image = New Bitmap(Display.PictureBoxPage.Width, Display.PictureBoxPage.Height, Imaging.PixelFormat.Format24bppRgb)
        If oldImage IsNot Nothing Then oldImage.Dispose()
        PageGraphics = Graphics.FromImage(Display.PictureBoxPage.Image)
        ' Clamps the page index to the last page; for example, index 5 with 3 pages becomes 2.
        If Me.CurrentPage > Me.Pages.Count - 1 Then Me.CurrentPage = Me.Pages.Count - 1
        PageDraw(Pages.Item(Me.CurrentPage), PageGraphics, 0, 0, Zoom, ShowAnswerKey, False)
        Display.PictureBoxPage.Visible = True
        Display.PictureBoxPage.Refresh()

    End Sub

    Public Overrides Sub RedrawPage()
        ' Draws into the existing PageGraphics and bitmap without resizing them.
        If Me.CurrentPage > Me.Pages.Count - 1 Then Me.CurrentPage = Me.Pages.Count - 1
        PageDraw(Pages.Item(Me.CurrentPage), PageGraphics, 0, 0, Zoom, ShowAnswerKey, False)
        Display.PictureBoxPage.Refresh()
    End Sub

    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)
        'No code needed here.
    End Sub

    ''' <summary>
    ''' Call this function before closing the Activity
    ''' </summary>
    Public Overrides Sub CloseActivity()
        ' Settings are saved only when the save checkbox is ticked.
        If Display.CheckBoxSaveOptions.Checked = True Then
            Me.SaveActivitySettings()
        End If
    End Sub

#End Region

#Region "IDisposable Support"

    Private disposedValue As Boolean

    ''' <remarks>
    ''' We should dispose in the following order:
    ''' Derived > Base
    ''' </remarks>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then

                ' Handlers are unhooked before the display is disposed, and the base is disposed
                ' last, following the derived-then-base order.
                RemoveHandler Me.Display.MyPropertyGrid.OnRefresh, AddressOf OnDocumentRefresh
                RemoveHandler Me.Display.MyPropertyGrid.OnGenerate, AddressOf OnExerciseSetGenerate
                RemoveHandler Me.Display.MyPropertyGrid.OnEditTitleGroup, AddressOf OnEditTitleGroup


                If _display IsNot Nothing Then
                    _display.Dispose()
                End If


                MyBase.Dispose(disposing)


            End If

        End If
        Me.disposedValue = True
    End Sub

#End Region

End Class
