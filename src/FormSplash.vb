''' <summary>
''' Shown by FormWorkspace while the settings load. It names the product, its edition and version.
''' </summary>
Public Class FormSplash

    Private Sub FormSplashLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LabelProduct.Text = Application.ProductName
        LabelEdition.Text = Utilities.AcquireEdition()
        LabelVersion.Text = "Version " & Application.ProductVersion
    End Sub

End Class
