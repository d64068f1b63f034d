''' <summary>
''' Edits an instructions string in a dialog. The caller sets Instructions before showing the form,
''' Load copies it into the text box in 11.25-point Arial from FontUtilities.GetSafeFont, and OK
''' writes the edited text back before closing, while Cancel closes leaving Instructions unchanged.
''' Help opens the Adding_Instructions topic in the help file under the application startup path.
''' </summary>
Public Class FormInstructionsTextEditor

#Region "Constructor"
    Private _instructions As String = String.Empty
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Properties"
    Public Property Instructions() As String
        Get
            Return Me._instructions
        End Get
        Set(ByVal Value As String)
            Me._instructions = Value
        End Set
    End Property
#End Region

    Private Sub FInstructionsEditorLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        TextBox.Font = FontUtilities.GetSafeFont("Arial", 11.25!, FontStyle.Regular)
        TextBox.Text = Instructions
    End Sub

    Private Sub ButtonOkClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOk.Click
        Instructions = TextBox.Text
        Me.Close()
    End Sub

    Private Sub ButtonCancelClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonHelpClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
        Help.ShowHelp(Me, Application.StartupPath + FormWorkspace.HelpFile, HelpNavigator.Topic, "/Adding_Instructions.htm")

    End Sub

End Class
