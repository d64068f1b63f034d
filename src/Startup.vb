''' <summary>
''' The start page. It raises WorksheetWizard for the host to handle, and it opens web pages and the
''' diagram dialog directly.
''' </summary>
Public Class Startup
    'This event tells us to open the Worksheet Wizard.
    '   This event is being declared public, allowing other developers using this class to use it 
    '   and access it from the outside world.  If this is not public (but rather Friend or Private) 
    '   then it is falls out of the scope of this class. A public event is exposed anywhere an 
    '   instance of this class is, but a private event would only be seen from within this class alone.
    Public Event WorksheetWizard As EventHandler(Of EventArgs)

    Private Sub UStartupLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Child controls without their own font take this one from PanelText.
        PanelText.Font = FontUtilities.GetSafeFont("Verdana", 8, Drawing.FontStyle.Regular)
        ' The evaluation notice is only shown here, and only when Evaluation is set.
        If MyGlobalVariables.Evaluation Then
            LabelEvaluation.Font = FontUtilities.GetSafeFont("Verdana", 9, Drawing.FontStyle.Regular)
            PanelEvaluation.Visible = True
        End If

        ' Load places the watermark once, before any resize has happened. After that,
        ' PanelBorderResize keeps it in place.
        ResizePage()        'initial resizing to show/not show the watermark

    End Sub

    Private Sub ResizePage()

        ' Only the primary screen's working area is checked, not the screen the control is on.
        ' Nothing here sets the watermark visible again, so once it is hidden it stays hidden.
        If Screen.PrimaryScreen.WorkingArea.Width <= 800 Then
            PictureBoxWatermark.Visible = False
        Else
            ' The watermark's left edge never goes below 460, so it doesn't slide over the content
            ' to its left. For example, a panel 700 wide with a 300 wide watermark gives 400, so
            ' Left becomes 460.
            If PanelBorder.Width - PictureBoxWatermark.Width < 470 Then
                PictureBoxWatermark.Left = 460
            Else
                ' Otherwise it sits 10 pixels in from the right. For example, 1000 - 300 - 10
                ' gives a Left of 690.
                PictureBoxWatermark.Left = PanelBorder.Width - PictureBoxWatermark.Width - 10
            End If
        End If

    End Sub

    Private Sub PanelBorderResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelBorder.Resize

        ResizePage()

    End Sub

    Private Sub LinkLabelWizardLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelWizard.LinkClicked

        RaiseEvent WorksheetWizard(Me, New EventArgs)

    End Sub

    Private Sub PictureBoxWizardClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxWizard.Click

        RaiseEvent WorksheetWizard(Me, New EventArgs)

    End Sub

    Private Sub LinkLabelZallaLorLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelWebsite.LinkClicked

        Dim TheUrl As New Uri("http://www.vendorsite.example")
        Utilities.OpenInBrowser(TheUrl)

    End Sub

    Private Sub LinkLabelForumsLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelForums.LinkClicked

        Dim TheUrl As New Uri("http://www.vendorsite.example/helpdesk/index.php?pg=forums")
        Utilities.OpenInBrowser(TheUrl)

    End Sub

    Private Sub PictureBoxThumbnailWebsiteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxThumbnailWebsite.Click

        Dim TheUrl As New Uri("http://www.vendorsite.example")
        Utilities.OpenInBrowser(TheUrl)

    End Sub

    Private Sub PictureBoxThumbnailForumsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxThumbnailForums.Click

        Dim TheUrl As New Uri("http://www.vendorsite.example/helpdesk/index.php?pg=forums")
        Utilities.OpenInBrowser(TheUrl)

    End Sub

    Private Sub LinkLabelLeastYouNeedToKnowLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelLeastYouNeedToKnow.LinkClicked

        ' Using disposes the dialog once the modal window closes.
        Using F As New FormBigPicture
            F.ShowDialog()
        End Using

    End Sub

    Private Sub PictureBoxThumbnailDiagramClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxThumbnailDiagram.Click

        Using F As New FormBigPicture
            F.ShowDialog()
        End Using

    End Sub

    Private Sub PictureBoxTutorials_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxTutorials.Click

        Dim TheUrl As New Uri("http://www.vendorsite.example/products/tutorials")
        Utilities.OpenInBrowser(TheUrl)

    End Sub

    Private Sub LinkLabelTutorials_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelTutorials.LinkClicked

        Dim TheUrl As New Uri("http://www.vendorsite.example/products/tutorials")
        Utilities.OpenInBrowser(TheUrl)

    End Sub

    Private Sub ButtonBuyNowClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim TheUrl As New Uri("http://www.vendorsite.example/Products/Vocabulary/Purchase.aspx")
        Utilities.OpenInBrowser(TheUrl)

    End Sub


End Class
