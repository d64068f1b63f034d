' Lets the user edit a title group's properties in a property grid and shows a rendered preview of
' the result. On load, the grid is filled from MyTitleGroupProperties and the preview is built.
' Every grid refresh event rebuilds the layout and redraws it through Build and DrawTitleSection.
' Loading defaults swaps in a copy of the application default but keeps the load-time texts. OK
' can save a copy of the current properties as the new default.
Imports ZallaLor.VocabularyWF4.Events


Public Class FormTitleGroupDialog

#Region "Private Variables"
    ''' <summary>
    ''' These hold the epigraph, instructions and title text as they were when the form loaded, so
    ''' loading defaults keeps this group's own content.
    ''' </summary>
    Private m_InstructionsText As String = String.Empty
    Private m_TitleText As String = String.Empty
    Private m_EpigraphText As String = String.Empty
#End Region

#Region "Properties"
    Public WithEvents MyPropertyGrid As New TitleGroupPropertyGrid

    Public Property MyTitleGroup() As TitleGroup
        Get
            Return _myTitleGroup
        End Get
        Set(ByVal value As TitleGroup)
            _myTitleGroup = value
        End Set
    End Property
    Private _myTitleGroup As New TitleGroup

    Public Property MyTitleGroupProperties() As TitleGroupProperties
        Get
            Return _myTitleGroupProperties
        End Get
        Set(ByVal value As TitleGroupProperties)
            _myTitleGroupProperties = value
        End Set
    End Property
    Private _myTitleGroupProperties As New TitleGroupProperties
#End Region

#Region "Constructor"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Event Handlers"
    Private Sub FormTitleGroupDialogLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These copies are captured once, so later grid edits do not update them.
        m_EpigraphText = MyTitleGroupProperties.Epigraph.Text
        m_InstructionsText = MyTitleGroupProperties.Instructions.InstructionsText
        m_TitleText = MyTitleGroupProperties.Title.TitleText

        Me.PanelPropertyGrid.Controls.Add(MyPropertyGrid)
        Me.MyPropertyGrid.LoadProperties(MyTitleGroupProperties)

        Me.Build()
    End Sub

    Private Sub MyPropertyGridOnRefresh(ByVal sender As Object, ByVal e As MyEventArgs) Handles MyPropertyGrid.OnRefresh
        Me.Build()
    End Sub

    Private Sub ButtonLoadDefaultClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoadDefault.Click
        ' The default is cloned so that edits in the dialog do not alter it. The three texts are
        ' then restored from their load-time values, so any grid edits to them made before this
        ' click are lost.
        Me.MyTitleGroupProperties = CType(MySettings.AppSettings.DefaultTitleGroupProperties.Clone, TitleGroupProperties)
        Me.MyTitleGroupProperties.Epigraph.Text = m_EpigraphText
        Me.MyTitleGroupProperties.Instructions.InstructionsText = m_InstructionsText
        Me.MyTitleGroupProperties.Title.TitleText = m_TitleText

        Me.MyPropertyGrid.Clear()
        Me.MyPropertyGrid.LoadProperties(MyTitleGroupProperties)

        Me.Build()
    End Sub

    Private Sub ButtonOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        If Me.CheckBoxMakeDefault.Checked Then
            ' The properties are stored as a clone so that later edits in this dialog never reach
            ' the saved default.
            MySettings.AppSettings.DefaultTitleGroupProperties = CType(MyTitleGroupProperties.Clone, TitleGroupProperties)
        End If
    End Sub

    Private Sub ToolStripButtonCollapseAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCollapseAll.Click
        ' Any NullReferenceException raised here is caught and ignored.
        Try
            Me.MyPropertyGrid.ExpandAllProperties(False)
        Catch ex As NullReferenceException
        End Try
    End Sub

    Private Sub ToolStripButtonExpandAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonExpandAll.Click
        Try
            Me.MyPropertyGrid.ExpandAllProperties(True)
        Catch ex As NullReferenceException
        End Try
    End Sub
#End Region

#Region "Functions"
    Private Sub Build()
        ' The group is laid out from the current properties before drawing, so the preview
        ' reflects the latest values.
        MyTitleGroup.Build(0, 0, 0, 700, MyTitleGroupProperties)
        Me.DrawTitleSection()
    End Sub

    Private Sub DrawTitleSection()
        Dim g As Graphics
        Dim sf As New StringFormat()

        ' A new bitmap sized to the picture box is created on every redraw, so the preview follows
        ' the box's current size.
        Me.PictureBox.Image = New Bitmap(Me.PictureBox.Width, PictureBox.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        g = Graphics.FromImage(Me.PictureBox.Image)
        g.Clear(Color.White)

        sf = StringFormat.GenericDefault
        sf.FormatFlags = StringFormatFlags.NoClip
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        g.TextContrast = 12

        MyTitleGroup.Draw(g, -10, -10, 1, MyTitleGroupProperties.AnswerKeyImage, sf)

        Me.PictureBox.Refresh()

        ' The graphics object is released only after the picture box has refreshed.
        If Not g Is Nothing Then
            g.Dispose()
        End If
        If Not sf Is Nothing Then
            sf.Dispose()
        End If
    End Sub
#End Region

End Class
