' Provides a property editor that lets the user pick an image file through a standard open-file
' dialog, starting in the clipart folder and filtered to common image formats. EditValue creates
' the dialog, lets InitializeDialog configure it, and returns either the chosen path or the
' unchanged value.
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Runtime.InteropServices

<ComVisible(False)> _
Public Class OpenPictureDialog
    Inherits System.Windows.Forms.Design.FileNameEditor

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Mono's FileNameEditor implements neither EditValue nor InitializeDialog, so the dialog is
    ''' shown here; Cancel keeps the old value.
    ''' </summary>
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Using dialog As New System.Windows.Forms.OpenFileDialog
            InitializeDialog(dialog)
            If dialog.ShowDialog() = DialogResult.OK Then Return dialog.FileName
        End Using
        Return value
    End Function

    ''' <summary>
    ''' The filter's second half holds the patterns actually applied, and it also accepts .jpeg and
    ''' .tiff, which the label before the bar omits.
    ''' </summary>
    Protected Overrides Sub InitializeDialog(ByVal openFileDialog As System.Windows.Forms.OpenFileDialog)

        With openFileDialog
            .ValidateNames = True
            .Filter = "Image Files (*.bmp;*.emf;*.gif;*.jpg;*.png;*.tif;*.wmf)|*.bmp;*.emf;*.gif;*.jpg;*.jpeg;*.png;*.tif;*.tiff;*.wmf"
            .InitialDirectory = FolderFileUtilities.AcquireClipartFolder
        End With

    End Sub

End Class
