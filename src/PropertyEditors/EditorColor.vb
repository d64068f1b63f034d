Imports System.ComponentModel
Imports System.Windows.Forms

Namespace PropertyEditors
''' <summary>
''' Type editor for Drawing.Color properties in a property grid. It creates a new dialog for each
''' edit and disposes it afterwards.
''' </summary>
Public Class EditorColor
    Inherits Drawing.Design.UITypeEditor
    Implements IDisposable
    Private editor As ColorDialog
        ' Shows a button that opens a modal dialog when the property's value is selected.
        '
        Public Overrides Function GetEditStyle( _
            ByVal context As ITypeDescriptorContext) _
            As Drawing.Design.UITypeEditorEditStyle

            Return Drawing.Design.UITypeEditorEditStyle.Modal
        End Function 'GetEditStyle

    ' Displays a dialog.
    '
    Public Overrides Function EditValue( _
        ByVal context As ITypeDescriptorContext, _
        ByVal provider As IServiceProvider, _
        ByVal value As Object) As Object

        If editor Is Nothing Then
            editor = New ColorDialog
        End If

        ' Loads the saved custom colors before the dialog opens, so the user's earlier swatches
        ' appear again.
        editor.CustomColors = MySettings.AppSettings.CustomColors
        ' A Nothing value converts to the default Color.
        Dim oColor As Drawing.Color = value
        editor.Color = oColor

        ' Color is read back only after OK (Mono's dialog keeps the colour picked after Cancel);
        ' CustomColors are read back either way.
        If editor.ShowDialog() = DialogResult.OK Then oColor = editor.Color
        MySettings.AppSettings.CustomColors = editor.CustomColors
        ' Disposing and clearing the field after each edit means a fresh dialog is created next
        ' time. Dispose(disposing) only finds a dialog while an edit is open.
        editor.Dispose()
        editor = Nothing
        Return oColor
    End Function 'EditValue

    ' Fills the rectangle of the PaintValueEventArgs object
    ' with the color of the value.
    '
    Public Overrides Function GetPaintValueSupported( _
        ByVal context As ITypeDescriptorContext) _
        As Boolean

        ' Returning True makes the grid call PaintValue to draw the swatch beside the value.
        Return True
    End Function 'GetPaintValueSupported

    Public Overrides Sub PaintValue( _
        ByVal e As Drawing.Design.PaintValueEventArgs)

        If e Is Nothing Then _
              Throw New ArgumentNullException("e")

        Dim eValue As Drawing.Color = e.Value
        Using oBrush As New Drawing.SolidBrush(eValue)

            e.Graphics.FillRectangle( _
                oBrush, e.Bounds)
        End Using
    End Sub 'PaintValue
#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls
        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                If editor IsNot Nothing Then
                    editor.Dispose()
                End If
                End If
            End If
            ' Set after the first call so later calls skip cleanup.
            Me.disposedValue = True
        End Sub


        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
End Class
End Namespace
