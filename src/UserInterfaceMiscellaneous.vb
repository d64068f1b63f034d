' A window with a left page panel and a right options pane that hosts a property grid. The
' constructor sizes the right pane from the saved width, and Load puts the grid into its panel.
' After Load, every resize of the right pane writes its width back to the settings. Hiding the
' pane shows a narrow strip labelled "Options" instead, and clicks or scrolls on the page give the
' left panel focus.
Imports System.ComponentModel


Public Class UserInterfaceMiscellaneous

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.SetPositioning()

    End Sub

    ''' <summary>
    ''' Stays True until Load finishes, so resizes during construction and layout, including the one
    ''' from SetPositioning, don't overwrite the saved width.
    ''' </summary>
    Private _loading As Boolean = True

#Region "Event Handlers - Load"

    Private Sub UActivityUILoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        PanelPropertyGrid.Controls.Add(MyPropertyGrid)
        _loading = False
    End Sub

#End Region
#Region "Event Handlers - Options Pane"

    Private Sub ButtonHideOptionsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHideOptions.Click

        ShowHideOptionsPanel(True)

    End Sub

    Private Sub ButtonShowOptionsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonShowOptions.Click

        ShowHideOptionsPanel(False)

    End Sub

    ''' <summary>
    ''' With hide True only the collapsed strip is visible; with False the pane and splitter return.
    ''' Suspend and resume batch the three visibility changes into one layout pass.
    ''' </summary>
    Private Sub ShowHideOptionsPanel(ByVal hide As Boolean)
        Me.SuspendLayout()

        If hide Then
            PanelRight.Visible = False
            SplitterRight.Visible = False
            PanelOptionsHidden.Visible = True
        Else
            PanelRight.Visible = True
            SplitterRight.Visible = True
            PanelOptionsHidden.Visible = False
        End If

        Me.ResumeLayout()
    End Sub

    Private Sub PanelOptionsHiddenPaint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PanelOptionsHidden.Paint
        ' display Options heading on hidden options panel
        e.Graphics.RotateTransform(90)
        ' After RotateTransform(90) a point (x, y) lands at (-y, x) on screen, so the text drawn
        ' at (18, -19) appears 19 pixels right and 18 pixels down, running downward.
        Dim fnt As New Font(PanelOptionsHidden.Font, FontStyle.Regular)
        Dim brush As New SolidBrush(PanelOptionsHidden.ForeColor)
        e.Graphics.DrawString("Options", fnt, brush, 18, -19)
        brush.Dispose()
        fnt.Dispose()
    End Sub

    ' make sure that the form's size doesn't lock
    Private Sub SplitterRightSplitterMoving(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles SplitterRight.SplitterMoving
        ' Caps the split at 260 below FormWorkspace's width; with a width of 1000, any drag past
        ' 740 stops at 740.
        If e.X > (FormWorkspace.Width - 260) Then e.SplitX = FormWorkspace.Width - 260
    End Sub

    Private Sub PanelRightResize(ByVal sender As Object, ByVal e As EventArgs) Handles PanelRight.Resize
        ' Only saves the width once loading is over.
        If Not _loading Then MySettings.AppSettings.RightPaneWidth = PanelRight.Width
    End Sub

    Public Sub SetPositioning()
        ' Runs from the constructor after InitializeComponent, so PanelRight already exists.
        PanelRight.Width = MySettings.AppSettings.RightPaneWidth
    End Sub

    Private Sub ToolStripButtonCollapseAllClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonCollapseAll.Click
        Try
            ' A NullReferenceException from the call is swallowed, so the button then simply does
            ' nothing.
            MyPropertyGrid.ExpandAllProperties(False)
        Catch ex As NullReferenceException
            'do nothing
        End Try
    End Sub

    Private Sub ToolStripButtonExpandAllClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonExpandAll.Click
        Try
            MyPropertyGrid.ExpandAllProperties(True)
        Catch ex As NullReferenceException
            'do nothing
        End Try
    End Sub

#End Region
#Region "Methods"

    Public Sub LoadPropertyGrid(ByVal activity As Activity)
        ' Callers pass the activity here; the grid does the loading.
        MyPropertyGrid.LoadProperties(activity)
    End Sub

#End Region

    Private Sub PictureBoxPageMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBoxPage.MouseClick
        ' The page picture, panel clicks and scrolls all move focus to PanelLeft.
        PanelLeft.Focus()
    End Sub

    Private Sub PanelLeftClick(ByVal sender As Object, ByVal e As EventArgs) Handles PanelLeft.Click
        PanelLeft.Focus()
    End Sub

    Private Sub PanelLeftScroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles PanelLeft.Scroll
        PanelLeft.Focus()
    End Sub

    Private Sub PanelLeftPreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles PanelLeft.PreviewKeyDown

        'There is a bug in .Net framework that disables scrolling up or down through the review syllabus document page when you hold down 
        'the pagedown or pageup keys.
        'This code enables the pageup and pagedown keys to trigger scrolling without any weirdness.

        If e.KeyCode = Keys.PageDown Then
            ' PageDown jumps straight to the bottom and PageUp to the top, rather than by one
            ' page.
            PanelLeft.VerticalScroll.Value = PanelLeft.VerticalScroll.Maximum
            PanelLeft.VerticalScroll.Value = PanelLeft.VerticalScroll.Maximum
        End If

        If e.KeyCode = Keys.PageUp Then
            PanelLeft.VerticalScroll.Value = PanelLeft.VerticalScroll.Minimum
            PanelLeft.VerticalScroll.Value = PanelLeft.VerticalScroll.Minimum
        End If
    End Sub
End Class
