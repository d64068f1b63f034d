Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Runtime.InteropServices

''' <summary>
''' Modal editor that edits a string value through FormEpigraphSelector.
''' </summary>
<ComVisible(False)> _
Public Class EpigraphSelectorDialog
    Inherits System.Drawing.Design.UITypeEditor

#Region "Fields"

    Private edSvc As IWindowsFormsEditorService

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region


    ''' <summary>
    ''' Epigraph editor UI
    ''' </summary>
    ''' <param name="context"></param>
    ''' <param name="provider"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.LinkDemand, Name:="FullTrust")> _
    Public Overrides Function EditValue(ByVal context As ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

        'Makes sure the inputs are not nothing
        If context Is Nothing Then
            Throw New ArgumentNullException("context")
        ElseIf provider Is Nothing Then
            Throw New ArgumentNullException("provider")
        ElseIf context Is Nothing = False And context.Instance Is Nothing = False And provider Is Nothing = False Then
            ' The provider must supply IWindowsFormsEditorService, because ShowDialog is called on
            ' it without a check.
            edSvc = CType(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), IWindowsFormsEditorService)

            ' Creates a new form
            Using _epigraphSelector As New FormEpigraphSelector()
                ' Uses the incoming value
                _epigraphSelector.TextBoxSelection.Text = Convert.ToString(value, System.Globalization.CultureInfo.CurrentCulture)
                ' Shows the form as a modal dialog box
                Dim result As DialogResult = edSvc.ShowDialog(_epigraphSelector)

                ' Sees if the user clicked 'OK' or 'Cancel' from the form
                If result = Windows.Forms.DialogResult.OK Then
                    ' Sets the value from the selection text box
                    value = _epigraphSelector.TextBoxSelection.Text
                End If
            End Using
        End If

        ' On Cancel the original value comes back unchanged, so the grid records no edit.
        Return value
    End Function

    ''' <summary>
    ''' Sets the edit style to modal
    ''' </summary>
    ''' <param name="context"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.LinkDemand, Name:="FullTrust")> _
    Public Overrides Function GetEditStyle(ByVal context As ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        ' The style is Modal only when there is an instance to edit. Otherwise the base style
        ' applies, which matches EditValue skipping the form.
        If context Is Nothing Then
            Throw New ArgumentNullException("context")
        ElseIf context Is Nothing = False And context.Instance Is Nothing = False Then
            Return UITypeEditorEditStyle.Modal
        End If
        Return MyBase.GetEditStyle(context)
    End Function

End Class
