' Lets the user pick three folders (save, open and PDF export), each through its own button that
' opens a folder browser dialog. Each dialog starts at a folder supplied by FolderFileUtilities.
' The matching property is overwritten only when the user confirms with OK. The properties are
' plain backing-field wrappers that start as empty strings.
Imports System.Windows.Forms
Imports dbAutoTrack.PDFWriter

Public Class FormTesting


#Region "Properties"
    ''' <summary>
    ''' Stays empty until the save-folder dialog is confirmed, so readers must allow for an empty
    ''' path.
    ''' </summary>
    Private _saveFolder As String = String.Empty
    Public Property SaveFolder() As String
        Get
            Return _saveFolder
        End Get
        Set(value As String)
            _saveFolder = value
        End Set
    End Property

    Private _openFolder As String = String.Empty
    Public Property OpenFolder() As String
        Get
            Return _openFolder
        End Get
        Set(value As String)
            _openFolder = value
        End Set
    End Property

    Private _exportFolder As String = String.Empty
    Public Property ExportFolder() As String
        Get
            Return _exportFolder
        End Get
        Set(value As String)
            _exportFolder = value
        End Set
    End Property
#End Region


#Region "Select folder buttons"
    Private Sub ButtonSelectSaveFolderClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSelectSaveFolder.Click
        ' Using disposes the dialog when the handler exits, whichever branch is taken.
        Using folderBrowserDialog As New System.Windows.Forms.FolderBrowserDialog
            With folderBrowserDialog
                .Description = "Select the folder in which to save the worksheets."
                ' The dialog opens at the folder from FolderFileUtilities, not at the current
                ' SaveFolder value, so an earlier choice is not shown as the starting point.
                .SelectedPath = FolderFileUtilities.AcquireWorksheetsFolder()
                ' Cancelling or closing the dialog leaves SaveFolder unchanged.
                If (.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                    SaveFolder = .SelectedPath
                End If
            End With
        End Using
    End Sub

    Private Sub ButtonSelectOpenFolderClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSelectOpenFolder.Click
        Using folderBrowserDialog As New System.Windows.Forms.FolderBrowserDialog
            With folderBrowserDialog
                .Description = "Select the folder from which to open worksheets."
                ' Open and save dialogs start from the same worksheets folder.
                .SelectedPath = FolderFileUtilities.AcquireWorksheetsFolder()
                If (.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                    OpenFolder = .SelectedPath
                End If
            End With
        End Using
    End Sub

    Private Sub ButtonSelectPdfFolderClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSelectPdfFolder.Click
        Using folderBrowserDialog As New System.Windows.Forms.FolderBrowserDialog
            With folderBrowserDialog
                .Description = "Select the folder in which to create the PDF files."
                ' PDF selection starts from the export folder instead of the worksheets folder.
                .SelectedPath = FolderFileUtilities.AcquireExportFolder()
                If (.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                    ExportFolder = .SelectedPath
                End If
            End With
        End Using
    End Sub
#End Region


End Class
