Imports dbAutoTrack.PDFWriter.Graphics


''''<summary>A picture drawn at its place on the page, such as the title group's
''''picture or the answer key check mark. The picture owns its image and disposes
''''it; TitleGroupPicture holds the settings it is built from.</summary>
<Serializable()> _
Public Class Picture
    Implements IDisposable
    Implements ICloneable

#Region " Properties "

    Public Property Image() As System.Drawing.Image
    Public Property Visible() As Boolean
    Public Property Left() As Integer
    Public Property Top() As Integer
    Public Property Width() As Integer
    Public Property Height() As Integer
    Public Property Align() As AlignmentEnumeration = AlignmentEnumeration.Left

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Stretches the image over its Width and Height, scaled and offset as in XLine.Draw.
    ''' </summary>
    Public Sub Draw(ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single)
        If Me.Visible AndAlso Me.Image IsNot Nothing Then
            graphics.DrawImage(Me.Image, Me.Left * zoom - leftOffset, Me.Top * zoom - topOffset, Me.Width * zoom, Me.Height * zoom)
        End If
    End Sub

    Public Sub DrawPdf(ByVal graphics As PDFGraphics)
        If Me.Visible AndAlso Me.Image IsNot Nothing Then
            graphics.DrawImage(Me.Image, Utilities.ToPoints(Me.Left), Utilities.ToPoints(Me.Top), Utilities.ToPoints(Me.Width), Utilities.ToPoints(Me.Height))
        End If
    End Sub

    ''' <summary>
    ''' The copy gets its own image, so disposing one picture leaves the other intact.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim clonedPicture As Picture = CType(Me.MemberwiseClone, Picture)
        If Me.Image IsNot Nothing Then
            clonedPicture.Image = CType(Me.Image.Clone, System.Drawing.Image)
        End If
        Return clonedPicture
    End Function

#End Region

#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing AndAlso Me.Image IsNot Nothing Then
                Me.Image.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
