' Lays out and renders a worksheet's title group: four short fields in two rows, a title, an
' epigraph and instructions, with optional underlines, a picture and an answer-key check mark.
' Build reads a TitleGroupProperties and calls SetupPicture first, so the picture and check-mark
' sizes are known. It then calls SetupFields to place the seven labels and sum their heights,
' positions the three lines from those labels and sets Height. Draw and DrawPdf only paint what
' the last Build laid out, so Build must run after any property change and before drawing.
Imports System.IO

<Serializable()> _
Public Class TitleGroup
	Implements IDisposable
	Implements ICloneable

#Region "Declarations"
	''' <summary>
	''' Seven labels created in New and used by position: 0 and 1 form the top field row, 2 and 3
	''' the second field row, 4 is the title, 5 the epigraph and 6 the instructions.
	''' </summary>
	Private myLabels As New LabelCollection
	''' <summary>
	''' Three underlines: 0 below the first field row, 1 below the second field row, 2 below the
	''' title.
	''' </summary>
	Private myLines As New XLineCollection

	''' <summary>
	''' Scaled header picture; SetupPicture recomputes its Visible, size, Left and Top on each
	''' Build.
	''' </summary>
	Private _picture As New Picture
	''' <summary>
	''' Check-mark indicator; Draw and DrawPdf paint it only when the caller passes drawKey.
	''' </summary>
	Private _answerKeyImage As New Picture

    ''' <summary>
    ''' Total laid-out height including BottomPadding, set by Build; 0 when the group is hidden.
    ''' </summary>
    Private _height As Integer
	Private _top As Integer
	Private _visible As Boolean
	Private _pageNumber As Integer
#End Region

#Region "Properties"
    Public Property Picture() As Picture
      Get
        Return _picture
      End Get
      Set(Value As Picture)
        _picture = Value
      End Set
    End Property

    Public Property AnswerKeyImage() As Picture
        Get
            Return _answerKeyImage
        End Get
        Set(Value As Picture)
            _answerKeyImage = Value
        End Set
    End Property

    ''' <summary>
    ''' A negative stored value reads back as 0, so the getter never returns less than 0; the setter
    ''' stores the raw value.
    ''' </summary>
    Public Property Height() As Integer
		Get
            If _height < 0 Then
                Return 0
            End If
            Return _height
		End Get
		Set(ByVal Value As Integer)
			_height = Value
		End Set
	End Property

    ''' <summary>
    ''' Clamped the same way as Height: a negative stored value reads back as 0.
    ''' </summary>
    Public Property Top() As Integer
        Get
            If _top < 0 Then
                Return 0
            End If
            Return _top
        End Get
        Set(ByVal Value As Integer)
            _top = Value
        End Set
    End Property

	Public Property Visible() As Boolean
		Get
			Return _visible
		End Get
		Set(ByVal Value As Boolean)
			_visible = Value
		End Set
	End Property

	Public Property PageNumber() As Integer
		Get
			Return _pageNumber
		End Get
		Set(ByVal Value As Integer)
			_pageNumber = Value
		End Set
	End Property
#End Region

#Region "Construstor Subs"
	''' <summary>
	''' Creates the fixed set of seven labels, each aligned to the near (top) edge vertically, and
	''' three lines; Build and SetupFields index into exactly these counts.
	''' </summary>
	Public Sub New()
        For i = 0 To 6
			Dim myLabel As New XLabel
			myLabel.LineAlignment = StringAlignment.Near
			myLabels.Add(myLabel)
        Next i

        For i = 0 To 2
            Dim myLine As New XLine
            myLines.Add(myLine)
        Next i
    End Sub
#End Region

#Region "Build Subs"
    ''' <summary>
    ''' Lays out the group at (left, top) across the given width for a page. A null properties
    ''' object returns at once and leaves the previous layout untouched.
    ''' </summary>
    Public Sub Build(ByVal pageNumber As Integer, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal objProperties As TitleGroupProperties)
        If objProperties Is Nothing Then
            Return
        End If

        Try
            ' Stores one more than the argument passed in.
            Me.PageNumber = pageNumber + 1
            ' Top is recorded before the visibility check, so a hidden group still reports its
            ' position, with Height 0.
            Me.Top = top
            If Not (objProperties.Visible) Then
                Me.Visible = False
                Me.Height = 0
                Return
            End If
            Me.Visible = True

            ' Must run before the width calculation below, which reads the picture's and check
            ' mark's Visible and Width.
            SetupPicture(objProperties, left, top, width)

            Dim fieldsHeight As Single

            Dim labelWidth As Integer
            Dim textLeft As Integer
            Dim lineWidth As Integer
            Dim displayHeight(7) As Single

            lineWidth = objProperties.Lines.LineWidth

            ' With a picture, the text area narrows by the picture width plus a 10-unit gap and
            ' shifts right only for a left-aligned picture. Without one, it narrows only for the
            ' check mark, which sits at the right edge. Example: left 0, width 800 and a 260-wide
            ' left picture give textLeft 270 and labelWidth 530. SetupFields repeats this
            ' calculation, so both must change together.
            If Me.Picture.Visible Then
                labelWidth = width - Me.Picture.Width - 10
                If Me.Picture.Align = AlignmentEnumeration.Left Then
                    textLeft = left + Me.Picture.Width + 10
                Else
                    textLeft = left
                End If
            Else
                textLeft = left
                If AnswerKeyImage.Visible = True Then
                    labelWidth = width - AnswerKeyImage.Width - 10
                Else
                    labelWidth = width
                End If
            End If

            ' Places all seven labels and returns their stacked height; the line positions below
            ' read the label Top and Height values it sets.
            fieldsHeight = SetupFields(objProperties, left, top, width)

            ' Every line takes color and width from the properties; visibility here is only the
            ' user's setting, and it is switched off below for any row with no text.
            For i = 0 To myLines.Count - 1
                If objProperties.Lines.LineVisible Then
                    myLines(i).Visible = True
                Else
                    myLines(i).Visible = False
                End If
                myLines(i).LineWidth = lineWidth
                myLines(i).Color = objProperties.Lines.LineColor
            Next

            ' If field 1 or 2 exist, draw the line
            If myLabels(0).Text <> String.Empty Or myLabels(1).Text <> String.Empty Then
                myLines(0).X1 = textLeft
                myLines(0).X2 = textLeft + labelWidth
                ' The underline sits under the taller of the two labels, offset by half the pen
                ' width so the stroke clears the text. Example: Top 100, Height 30 and LineWidth 3
                ' give 131.5, which CInt rounds to 132.
                If myLabels(0).Height >= myLabels(1).Height Then
                    myLines(0).Y1 = CInt(myLabels(0).Top + myLabels(0).Height + myLines(0).LineWidth / 2)
                    myLines(0).Y2 = CInt(myLabels(0).Top + myLabels(0).Height + myLines(0).LineWidth / 2)
                Else
                    myLines(0).Y1 = CInt(myLabels(1).Top + myLabels(1).Height + myLines(0).LineWidth / 2)
                    myLines(0).Y2 = CInt(myLabels(1).Top + myLabels(1).Height + myLines(0).LineWidth / 2)
                End If
            Else
                myLines(0).Visible = False
            End If

            If myLabels(2).Text <> String.Empty Or myLabels(3).Text <> String.Empty Then
                myLines(1).X1 = textLeft
                myLines(1).X2 = textLeft + labelWidth
                If myLabels(2).Height >= myLabels(3).Height Then
                    myLines(1).Y1 = CInt(myLabels(2).Top + myLabels(2).Height + myLines(1).LineWidth / 2)
                    myLines(1).Y2 = CInt(myLabels(2).Top + myLabels(2).Height + myLines(1).LineWidth / 2)
                Else
                    myLines(1).Y1 = CInt(myLabels(3).Top + myLabels(3).Height + myLines(1).LineWidth / 2)
                    myLines(1).Y2 = CInt(myLabels(3).Top + myLabels(3).Height + myLines(1).LineWidth / 2)
                End If
            Else
                myLines(1).Visible = False
            End If

            ' If title exists, draw the line
            If myLabels(4).Text <> String.Empty Then
                ' The title underline spans the full text width under label 4.
                myLines(2).X1 = textLeft
                myLines(2).X2 = textLeft + labelWidth
                myLines(2).Y1 = CInt(myLabels(4).Top + myLabels(4).Height + myLines(2).LineWidth / 2)
                myLines(2).Y2 = CInt(myLabels(4).Top + myLabels(4).Height + myLines(2).LineWidth / 2)
            Else
                myLines(2).Visible = False
            End If

            ' Height is at least the tallest item beside the text: 190 with a picture (the
            ' picture's largest scaled height), 80 with only the check mark, otherwise just the
            ' fields. Example: with a picture, fields of 150 give 190, and fields of 230 give 230.
            If Me.Picture.Visible = True Then
                If fieldsHeight > 190 Then
                    Me.Height = CInt(fieldsHeight)
                Else
                    Me.Height = 190
                End If
            Else
                If AnswerKeyImage.Visible = True Then
                    If fieldsHeight > 80 Then
                        Me.Height = CInt(fieldsHeight)
                    Else
                        Me.Height = 80
                    End If
                Else
                    Me.Height = CInt(fieldsHeight)
                End If
            End If

            ' BottomPadding is added last, so it also applies on top of a minimum height; for
            ' example 190 + 25 = 215.
            Me.Height = Me.Height + objProperties.BottomPadding
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Sets the visibility, image, size and position of the picture and check mark from the
    ''' properties. Both start hidden, so each Build reflects only the current settings.
    ''' </summary>
    Private Sub SetupPicture(ByVal objProperties As TitleGroupProperties, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer)
        Dim picturePath As String
        Dim bitmap As Bitmap = Nothing

        AnswerKeyImage.Visible = False
        If objProperties.AnswerKeyImage Then
            AnswerKeyImage.Visible = True
        End If

        Me.Picture.Visible = False
        If objProperties.Picture.PictureVisible = True Then
            Me.Picture.Visible = True
            ' The image comes from the file at ImagePath if it exists, else from the image cached
            ' in the properties, else from the embedded fallback image. A file that exists but
            ' fails to load as a bitmap (ArgumentException) also gets the fallback.
            picturePath = objProperties.Picture.ImagePath
            If Not (picturePath = String.Empty) Then
                If File.Exists(picturePath) Then
                    Try
                        bitmap = New Bitmap(picturePath)
                    Catch ex As System.ArgumentException
                        bitmap = CType(My.Resources.ST100024.Clone, Bitmap)
                    End Try

                    Try
                        ' A copy of the loaded file is cached in the properties, so a later Build
                        ' can still show it through the branch below if the file is gone.
                        objProperties.Picture.Picture = CType(bitmap.Clone, Image)
                    Catch ex As System.ArgumentException

                    End Try
                Else
                    If objProperties.Picture.Picture IsNot Nothing Then
                        bitmap = CType(objProperties.Picture.Picture.Clone, Bitmap)
                    End If
                End If
            End If

            ' Reached with no bitmap when the path is empty, or when the file is missing and
            ' nothing is cached.
            If bitmap Is Nothing Then
                Try
                    bitmap = CType(My.Resources.ST100024.Clone, Bitmap)
                    objProperties.Picture.Picture = CType(bitmap.Clone, Image)
                Catch ex As System.ArgumentException

                End Try
            End If

            Try
                ' The picture gets its own clone because the working bitmap is disposed at the end
                ' of this method.
                Me.Picture.Image = CType(bitmap.Clone, Image)
            Catch ex As System.ArgumentException

            End Try

            ' Fits the image into a 260 x 190 box: scale by the longer side, then rescale by
            ' height if the result is still too tall. Example: 400 x 390 scales by 0.65 to 260 x
            ' 254 (253.5 rounds to even), which exceeds 190 and is rescaled to 194 x 190; 300 x
            ' 600 scales straight to 95 x 190.
            Dim maxWidth As Single = 260
            Dim maxHeight As Single = 190
            Dim imageHeight As Integer = Me.Picture.Image.Size.Height
            Dim imageWidth As Integer = Me.Picture.Image.Size.Width
            Dim scale As Double
            If imageHeight > imageWidth Then
                scale = maxHeight / imageHeight
            Else
                scale = maxWidth / imageWidth
            End If

            Dim newSize As Size = New Size(CInt(imageWidth * scale), CInt(imageHeight * scale))
            If newSize.Height > maxHeight Then
                imageHeight = newSize.Height
                imageWidth = newSize.Width
                scale = maxHeight / newSize.Height
                newSize = New Size(CInt(imageWidth * scale), CInt(imageHeight * scale))
            End If

            Me.Picture.Width = newSize.Width
            Me.Picture.Height = newSize.Height

            ' A right-aligned picture sits flush with the right edge of the width; any other
            ' setting is treated as left.
            If objProperties.Picture.PictureAlign = AlignmentEnumeration.Right Then
                Me.Picture.Align = AlignmentEnumeration.Right
                Me.Picture.Left = left + width - Me.Picture.Width
                Me.Picture.Top = top
            Else
                Me.Picture.Align = AlignmentEnumeration.Left
                Me.Picture.Left = left
                Me.Picture.Top = top
            End If

            ' With a picture present, the 70 x 70 check mark is centered over it; for a 260 x 190
            ' picture that is 95 right of and 60 below the picture's top-left corner.
            AnswerKeyImage.Image = My.Resources.answerkeycheck
            AnswerKeyImage.Width = 70
            AnswerKeyImage.Height = 70
            AnswerKeyImage.Top = CInt(Me.Picture.Top + ((Me.Picture.Height - AnswerKeyImage.Height) / 2))
            AnswerKeyImage.Left = CInt(Me.Picture.Left + ((Me.Picture.Width - AnswerKeyImage.Width) / 2))
        End If

        ' Without a picture, the check mark goes to the top-right corner of the group, which is
        ' the space Build reserves for it.
        If Me.Picture.Visible = False AndAlso AnswerKeyImage.Visible = True Then
            AnswerKeyImage.Image = My.Resources.answerkeycheck
            AnswerKeyImage.Width = 70
            AnswerKeyImage.Height = 70
            AnswerKeyImage.Top = top
            AnswerKeyImage.Left = left + width - AnswerKeyImage.Width
        End If

        ' The working bitmap is released here; the picture and the properties each keep their own
        ' clones.
        If bitmap IsNot Nothing Then
            bitmap.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Fills and positions the seven labels top to bottom and returns their combined height. It
    ''' also rewrites the four field strings in the properties to manage the auto-date marker.
    ''' </summary>
    Private Function SetupFields(ByVal objProperties As TitleGroupProperties, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer) As Single
        ' Any field still holding the "Auto Date" marker from an earlier build is cleared first,
        ' so changing or switching off AutoDateField leaves no stale marker in another slot.
        If objProperties.Fields.Field1 = "Auto Date" Then
            objProperties.Fields.Field1 = String.Empty
        End If
        If objProperties.Fields.Field2 = "Auto Date" Then
            objProperties.Fields.Field2 = String.Empty
        End If
        If objProperties.Fields.Field3 = "Auto Date" Then
            objProperties.Fields.Field3 = String.Empty
        End If
        If objProperties.Fields.Field4 = "Auto Date" Then
            objProperties.Fields.Field4 = String.Empty
        End If

        Dim fields(3) As String
        fields(0) = objProperties.Fields.Field1
        fields(1) = objProperties.Fields.Field2
        fields(2) = objProperties.Fields.Field3
        fields(3) = objProperties.Fields.Field4

        ' The chosen slot gets the marker back in the properties, so the setting survives saving,
        ' while its label shows today's long date ("D" format) in the current culture.
        If objProperties.Fields.AutoDateField <> AutoDateEnumeration.None Then
            Dim autoDate As Date
            autoDate = Date.Today
            Dim autoDateString As String = autoDate.ToString("D", Globalization.DateTimeFormatInfo.CurrentInfo)
            Select Case objProperties.Fields.AutoDateField
                Case AutoDateEnumeration.TopLeft
					objProperties.Fields.Field1 = "Auto Date"
					fields(0) = autoDateString

                Case AutoDateEnumeration.TopRight
					objProperties.Fields.Field2 = "Auto Date"
					fields(1) = autoDateString

                Case AutoDateEnumeration.BottomLeft
					objProperties.Fields.Field3 = "Auto Date"
					fields(2) = autoDateString

                Case AutoDateEnumeration.BottomRight
					objProperties.Fields.Field4 = "Auto Date"
					fields(3) = autoDateString

                Case Else
                    ' do nothing

            End Select
        End If

        ' Slots 1 to 5 hold the heights of the two field rows, the title, the epigraph and the
        ' instructions; slots 0, 6 and 7 stay 0.
        Dim displayHeight(7) As Single

        Dim textLeft As Integer
        Dim labelWidth As Integer
        ' Same text-area calculation as in Build; keep both in step.
        If Me.Picture.Visible = True Then
            labelWidth = width - Me.Picture.Width - 10
            If Me.Picture.Align = AlignmentEnumeration.Left Then
                textLeft = left + Me.Picture.Width + 10
            Else
                textLeft = left
            End If
        Else
            textLeft = left
            If AnswerKeyImage.Visible = True Then
                labelWidth = width - AnswerKeyImage.Width - 10
            Else
                labelWidth = width
            End If
        End If

        Dim lineWidth = objProperties.Lines.LineWidth

        ' New Font objects are built from the configured name, size and style; all labels of one
        ' kind share the same font.
        Dim newFieldsFont As New Font(objProperties.Fields.FieldsFont.Name, objProperties.Fields.FieldsFont.Size, objProperties.Fields.FieldsFont.Style)
        Dim newTitleFont As New Font(objProperties.Title.TitleFont.Name, objProperties.Title.TitleFont.Size, objProperties.Title.TitleFont.Style)
        Dim newInstructionsFont As New Font(objProperties.Instructions.InstructionsFont.Name, objProperties.Instructions.InstructionsFont.Size, objProperties.Instructions.InstructionsFont.Style)
        Dim newEpigraphFont As New Font(objProperties.Epigraph.TextFont.Name, objProperties.Epigraph.TextFont.Size, objProperties.Epigraph.TextFont.Style)

        ' Each label is placed below the rows before it, using the heights collected so far, so
        ' labels must be visited in index order 0 to 6, the order New adds them.
        For Each displayLabel In myLabels
            Select Case displayLabel.Index
                Case 0
                    displayLabel.Text = fields(0)
                    displayLabel.Font = newFieldsFont
                    displayLabel.FontColor = objProperties.Fields.FieldsColor

                    displayLabel.Left = textLeft
                    displayLabel.Width = CInt(labelWidth / 2)
                    displayLabel.DrawInRectangle = True
                    displayLabel.Top = top
                    ' A row's height is the label's measured height plus a 2-unit gap and the
                    ' underline width.
                    displayLabel.Height = StringUtilities.GetLabelHeight(displayLabel)
                    displayHeight(1) = displayLabel.Height + 2 + lineWidth

                Case 1
                    displayLabel.Text = fields(1)
                    displayLabel.Font = newFieldsFont
                    displayLabel.FontColor = objProperties.Fields.FieldsColor

                    displayLabel.Left = CInt(textLeft + labelWidth / 2)
                    displayLabel.Width = CInt(labelWidth / 2)
                    displayLabel.DrawInRectangle = True
                    displayLabel.Top = top
                    displayLabel.Height = StringUtilities.GetLabelHeight(displayLabel)
                    ' Label 1 replaces the row height only when it is taller than label 0, so the
                    ' row takes the taller of the pair.
                    If displayLabel.Height > myLabels(0).Height Then
                        displayHeight(1) = displayLabel.Height + 2 + lineWidth
                    End If

                Case 2
                    displayLabel.Text = fields(2)
                    displayLabel.Font = newFieldsFont
                    displayLabel.FontColor = objProperties.Fields.FieldsColor

                    displayLabel.Left = textLeft
                    displayLabel.Width = CInt(labelWidth / 2)
                    displayLabel.DrawInRectangle = True
                    ' The second row starts one first-row height below the top.
                    displayLabel.Top = myLabels(0).Top + displayHeight(1)
                    displayLabel.Height = StringUtilities.GetLabelHeight(displayLabel)
                    displayHeight(2) = displayLabel.Height + 2 + lineWidth

                Case 3
                    displayLabel.Text = fields(3)
                    displayLabel.Font = newFieldsFont
                    displayLabel.FontColor = objProperties.Fields.FieldsColor

                    displayLabel.Left = CInt(textLeft + labelWidth / 2)
                    displayLabel.Width = CInt(labelWidth / 2)
                    displayLabel.DrawInRectangle = True
                    displayLabel.Top = myLabels(2).Top
                    displayLabel.Height = StringUtilities.GetLabelHeight(displayLabel)
                    If displayLabel.Height > myLabels(2).Height Then
                        displayHeight(2) = displayLabel.Height + 2 + lineWidth
                    End If

                Case 4
                    displayLabel.Text = objProperties.Title.TitleText
                    displayLabel.Font = newTitleFont
                    displayLabel.FontColor = objProperties.Title.TitleColor

                    displayLabel.Left = textLeft
                    displayLabel.Width = labelWidth
                    displayLabel.DrawInRectangle = True
                    ' The title gets a 4-unit gap plus the line width, since it has its own
                    ' underline.
                    displayLabel.Top = myLabels(2).Top + displayHeight(2)
                    displayLabel.Height = StringUtilities.GetLabelHeight(displayLabel)
                    displayHeight(3) = displayLabel.Height + 4 + lineWidth

                Case 5

                    ' A hidden epigraph keeps its label with empty text, so the instructions label
                    ' still chains from its Top.
                    If Not objProperties.Epigraph.TextVisible Then
                        displayLabel.Text = String.Empty
                    Else
                        displayLabel.Text = objProperties.Epigraph.Text
                    End If
                    displayLabel.Font = newEpigraphFont
                    displayLabel.FontColor = objProperties.Epigraph.TextColor
                    displayLabel.Left = textLeft
                    displayLabel.Width = labelWidth
                    displayLabel.DrawInRectangle = True
                    displayLabel.Top = myLabels(4).Top + displayHeight(3)
                    displayLabel.Height = StringUtilities.GetLabelHeight(displayLabel)
                    ' No line width is added here because the epigraph and instructions have no
                    ' underline.
                    displayHeight(4) = displayLabel.Height + 6

                Case 6
                    If Not objProperties.Instructions.InstructionsVisible Then
                        displayLabel.Text = String.Empty
                    Else
                        displayLabel.Text = objProperties.Instructions.InstructionsText
                    End If
                    displayLabel.Font = newInstructionsFont
                    displayLabel.FontColor = objProperties.Instructions.InstructionsColor
                    displayLabel.Left = textLeft
                    displayLabel.Width = labelWidth
                    displayLabel.DrawInRectangle = True
                    displayLabel.Top = myLabels(5).Top + displayHeight(4)
                    displayLabel.Height = StringUtilities.GetLabelHeight(displayLabel)
                    displayHeight(5) = displayLabel.Height + 2
            End Select
        Next

        ' Example: fields 20 high with line width 2 give rows of 24 and 24; a title 40 high gives
        ' 46; an epigraph and instructions measured at 0 give 6 and 2; the total is 102.
        Dim totalHeight As Single
        For i = 1 To 5
            totalHeight = totalHeight + displayHeight(i)
        Next
        Return totalHeight
    End Function
#End Region

#Region "Draw"
    ''' <summary>
    ''' Paints the last layout on a GDI+ surface: lines first, then labels, then the picture, and
    ''' the check mark only when drawKey is set. A hidden group draws nothing.
    ''' </summary>
    Public Sub Draw(ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)
        If Not Visible Then
            Return
        End If

        Dim myLine As XLine
        For Each myLine In myLines
            myLine.Draw(graphics, leftOffset, topOffset, zoom, False)
        Next myLine

        Dim myLabel As XLabel
        For Each myLabel In myLabels
            myLabel.Draw(graphics, leftOffset, topOffset, zoom, False, stringFormat)
        Next myLabel

        Me.Picture.Draw(graphics, leftOffset, topOffset, zoom)
        If drawKey Then
            AnswerKeyImage.Draw(graphics, leftOffset, topOffset, zoom)
        End If
    End Sub

    ''' <summary>
    ''' PDF counterpart of Draw, with the same visibility and drawKey rules; here labels are written
    ''' before lines.
    ''' </summary>
    Public Sub DrawPdf(ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)
        If Not _visible Then
            Return
        End If

        Dim myLabel As XLabel
        For Each myLabel In myLabels
            myLabel.DrawPdf(graphics, False)
        Next myLabel

        Dim myLine As XLine
        For Each myLine In myLines
            myLine.DrawPdf(graphics, False)
        Next myLine

        Me.Picture.DrawPdf(graphics)
        If drawKey Then
            AnswerKeyImage.DrawPdf(graphics)
        End If
    End Sub
#End Region

#Region "IDisposable Support"
	Private disposedValue As Boolean = False        ' To detect redundant calls

	''' <summary>
	''' Releases the labels, lines and both pictures on the first call only; later calls do nothing.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Me.disposedValue = False Then
			If disposing Then
                If (myLabels IsNot Nothing) Then
                    myLabels.Dispose()
                End If
                If (myLines IsNot Nothing) Then
                    myLines.Dispose()
                End If
                If (_picture IsNot Nothing) Then
                    _picture.Dispose()
                End If
                If (_answerKeyImage IsNot Nothing) Then
                    _answerKeyImage.Dispose()
                End If
            End If
		End If
		Me.disposedValue = True
	End Sub

#Region " IDisposable Support "
	' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region
#End Region

#Region "ICloneable Implementation"
    ''' <summary>
    ''' MemberwiseClone copies the scalar fields. The label and line collections and both pictures
    ''' are then replaced with copies, so the clone shares no drawable objects with the original.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim clonedTG As TitleGroup
        clonedTG = CType(Me.MemberwiseClone, TitleGroup)
        clonedTG.myLabels = CType(Utilities.DeepClone(Me.myLabels), LabelCollection)
        clonedTG.myLines = CType(Utilities.DeepClone(Me.myLines), XLineCollection)
        clonedTG.Picture = CType(Me.Picture.Clone, Picture)
        clonedTG.AnswerKeyImage = CType(Me.AnswerKeyImage.Clone, Picture)
        Return clonedTG
    End Function
#End Region

End Class
