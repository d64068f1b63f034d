Imports System.Drawing.Design
Imports System.Windows.Forms.Design

''' <summary>
''' Modal editor that edits the instructions text through FormInstructionsTextEditor.
''' </summary>
Public Class InstructionsEditor
    Inherits System.Drawing.Design.UITypeEditor

    ''' <summary>
    ''' The form changes its Instructions only on OK, so the value read back after the dialog is
    ''' the incoming one when the user cancels. Without an instance to edit the value is returned
    ''' unchanged.
    ''' </summary>
    Public Overrides Function EditValue(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        If context Is Nothing Then
            Throw New ArgumentNullException("context")
        ElseIf provider Is Nothing Then
            Throw New ArgumentNullException("provider")
        ElseIf context.Instance IsNot Nothing Then
            Dim edSvc As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            Using instructionsEditor As New FormInstructionsTextEditor()
                instructionsEditor.Instructions = Convert.ToString(value, System.Globalization.CultureInfo.CurrentCulture)
                edSvc.ShowDialog(instructionsEditor)
                value = instructionsEditor.Instructions
            End Using
        End If
        Return value
    End Function

    ''' <summary>
    ''' Modal when there is an instance to edit, as EditValue only opens the form then.
    ''' </summary>
    Public Overrides Function GetEditStyle(ByVal context As ComponentModel.ITypeDescriptorContext) As UITypeEditorEditStyle
        If context Is Nothing Then
            Throw New ArgumentNullException("context")
        ElseIf context.Instance IsNot Nothing Then
            Return UITypeEditorEditStyle.Modal
        End If
        Return MyBase.GetEditStyle(context)
    End Function

End Class
