Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Runtime.InteropServices

''' <summary>
''' File name editor limited to picture files, starting in the clipart folder. The pattern also
''' accepts .jpeg and .tiff, which the label does not list.
''' </summary>
<ComVisible(False)> _
Public Class OpenPictureDialog
    Inherits System.Windows.Forms.Design.FileNameEditor

    Public Sub New()

    End Sub

    Protected Overrides Sub InitializeDialog(ByVal openFileDialog As System.Windows.Forms.OpenFileDialog)

        MyBase.InitializeDialog(openFileDialog)

        With openFileDialog
            .ValidateNames = True
            .Filter = "Image Files (*.bmp;*.emf;*.gif;*.jpg;*.png;*.tif;*.wmf)|*.bmp;*.emf;*.gif;*.jpg;*.jpeg;*.png;*.tif;*.tiff;*.wmf"
            .InitialDirectory = FolderFileUtilities.AcquireClipartFolder
        End With

    End Sub

End Class
