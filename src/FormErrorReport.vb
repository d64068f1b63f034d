''' <summary>
''' On load, puts the caret at the start of TextBox1 with nothing selected.
''' </summary>
Public Class FormErrorReport

    Private Sub FormErrorReportLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        TextBox1.SelectionStart = 0
        TextBox1.SelectionLength = 0
    End Sub

End Class
