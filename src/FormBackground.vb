''' <summary>
''' Format > Background: edits a copy of a worksheet's page background. OpenBackgroundDialog
''' applies the copy to the active worksheet when RadioButtonActive is checked, else to all open
''' worksheets. MyBackgroundImage is the picked picture with the opacity applied.
''' </summary>
Public Class FormBackground
    ''' <summary>
    ''' Holds the copy being edited. The caller sets it before the dialog opens and reads it back
    ''' after the dialog closes.
    ''' </summary>
    Private _myBackgroundProperties As New BackgroundProperties

    Public Property MyBackgroundProperties() As BackgroundProperties
        Get
            Return _myBackgroundProperties
        End Get
        Set(ByVal value As BackgroundProperties)
            _myBackgroundProperties = value
        End Set
    End Property

    Private Sub FormBackgroundLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckBoxVisible.Checked = MyBackgroundProperties.Visible
        ' The stored opacity is clamped into the track bar's range, because setting Value outside
        ' Minimum to Maximum throws.
        TrackBarOpacity.Value = Math.Min(Math.Max(MyBackgroundProperties.Opacity, TrackBarOpacity.Minimum), TrackBarOpacity.Maximum)
        LabelOpacityValue.Text = TrackBarOpacity.Value.ToString(Globalization.CultureInfo.CurrentCulture) & "%"
        PictureBoxPreview.Image = MyBackgroundProperties.MyBackgroundImage
    End Sub

    Private Sub ButtonOkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        ' Only Visible is written here, because the opacity and image are written to the copy as
        ' soon as they change.
        MyBackgroundProperties.Visible = CheckBoxVisible.Checked
    End Sub

    Private Sub ButtonPictureClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPicture.Click
        Using myDialog As New OpenFileDialog
            myDialog.ValidateNames = True
            myDialog.InitialDirectory = FolderFileUtilities.AcquireClipartFolder()
            myDialog.Filter = "Images Files (*.bmp;*.emf;*.gif;*.jpg;*.png;*.tif;*.wmf)|*.bmp;*.emf;*.gif;*.jpg;*.jpeg;*.png;*.tif;*.tiff;*.wmf"
            If myDialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            Try
                ' The picture is copied so that the file is not kept open.
                Using fileImage As Image = Image.FromFile(myDialog.FileName)
                    ' A file that is not a valid image raises OutOfMemoryException from
                    ' Image.FromFile. That case is caught below, like I/O failures.
                    MyBackgroundProperties.OriginalImage = New Bitmap(fileImage)
                End Using
            Catch ex As OutOfMemoryException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & myDialog.FileName)
                Exit Sub
            Catch ex As IO.IOException
                Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
                Exit Sub
            End Try
            ' The picture's folder is remembered as the clipart folder, so the next dialog opens
            ' there.
            If Not IO.Path.GetDirectoryName(myDialog.FileName) = MySettings.AppSettings.ClipartFolder Then MySettings.AppSettings.ClipartFolder = IO.Path.GetDirectoryName(myDialog.FileName)
        End Using
        ' Picking a picture turns the background on.
        CheckBoxVisible.Checked = True
        ApplyOpacity()
    End Sub

    Private Sub TrackBarOpacityValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarOpacity.ValueChanged
        LabelOpacityValue.Text = TrackBarOpacity.Value.ToString(Globalization.CultureInfo.CurrentCulture) & "%"
        MyBackgroundProperties.Opacity = TrackBarOpacity.Value
        ApplyOpacity()
    End Sub

    ''' <summary>
    ''' Rebuilds MyBackgroundImage from OriginalImage at the chosen opacity and shows it.
    ''' </summary>
    Private Sub ApplyOpacity()
        If MyBackgroundProperties.OriginalImage Is Nothing Then Exit Sub
        Dim oldImage As Image = MyBackgroundProperties.MyBackgroundImage
        ' The opacity percent becomes a 0 to 1 factor: 40 gives 0.4. The image is always rebuilt
        ' from OriginalImage, so repeated changes do not compound.
        MyBackgroundProperties.MyBackgroundImage = Utilities.SetImageOpacity(MyBackgroundProperties.OriginalImage, CSng(MyBackgroundProperties.Opacity / 100))
        PictureBoxPreview.Image = MyBackgroundProperties.MyBackgroundImage
        ' The old image is disposed only after the preview shows the new one, so the picture box
        ' never holds a disposed image.
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

End Class
