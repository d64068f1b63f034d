''' <summary>
''' Help > About: product name, edition, version and the about text from the resources.
''' </summary>
Public Class FormAbout

    Private Sub FormAboutLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & Application.ProductName
        LabelProduct.Text = Application.ProductName
        ' AcquireEdition is empty for the full edition.
        LabelVersion.Text = ("Version " & Application.ProductVersion & " " & Utilities.AcquireEdition()).Trim
        LabelCompany.Text = Application.CompanyName
        TextBoxAbout.Text = My.Resources.TextAbout
    End Sub

End Class
