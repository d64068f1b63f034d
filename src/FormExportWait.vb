''' <summary>
''' Progress window of the PDF export. Activity.ExportAsPdf advances ProgressBar1 and listens to
''' ExportCanceled, which the Cancel button raises; the export stops at its next check.
''' </summary>
Public Class FormExportWait

    Public Event ExportCanceled(ByVal sender As Object, ByVal e As Events.MyEventArgs)

    Private Sub ButtonCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ButtonCancel.Enabled = False
        LabelWait.Text = "Canceling..."
        RaiseEvent ExportCanceled(Me, New Events.MyEventArgs)
    End Sub

End Class
