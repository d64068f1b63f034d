' Stand-in for VisualHint.SmartPropertyGrid written for this project: one grid row (label and
' value editor) and the context handed to UITypeEditors.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Namespace Global.VisualHint.SmartPropertyGrid

    Friend Class RowControl
        Inherits Control
        Private Const Indent As Integer = 14
        Private ReadOnly _grid As PropertyGrid
        Private ReadOnly _p As [Property]
        Friend Built As Boolean
        Private _updating As Boolean
        Private _box As TextBox
        Private _combo As ComboBox
        Private ReadOnly _checks As New List(Of CheckBox)
        Private ReadOnly _radios As New List(Of RadioButton)
        Private ReadOnly _buttons As New List(Of GlyphButton)
        Private _swatch As UITypeEditor

        Public Sub New(ByVal grid As PropertyGrid, ByVal p As [Property])
            _grid = grid
            _p = p
            DoubleBuffered = True
            Visible = False
        End Sub

        Friend ReadOnly Property RowHeight As Integer
            Get
                Return _grid.LineHeight * _p.HeightMultiplier
            End Get
        End Property

        Private ReadOnly Property ValueX As Integer
            Get
                Return Math.Max(Width \ 2, 60)
            End Get
        End Property

        Private Function Feel() As String
            If _p.Feel IsNot Nothing Then Return _p.Feel.Name
            Return _p.Attributes(Of PropertyFeelAttribute)().Select(Function(a) a.Feel).FirstOrDefault()
        End Function

        Private Function Look() As PropertyLook
            If _p.Value.Look IsNot Nothing Then Return _p.Value.Look
            Dim a = _p.Attributes(Of PropertyLookAttribute)().FirstOrDefault()
            If a Is Nothing Then Return Nothing
            Return DirectCast(Activator.CreateInstance(a.Look), PropertyLook)
        End Function

        ''' <summary>Makes the value editor the row's feel and look ask for.</summary>
        Friend Sub Build()
            Built = True
            For Each c In Controls.Cast(Of Control)().ToArray()
                c.Dispose()
            Next
            _box = Nothing
            _combo = Nothing
            _checks.Clear()
            _radios.Clear()
            _buttons.Clear()
            _swatch = Nothing
            If (_grid.ToolTipMode And PropertyGrid.ToolTipModes.Labels) <> 0 Then _grid.Tips.SetToolTip(Me, _p.DisplayName)
            If _p.IsCategory Then Return
            Dim feelName = Feel(), lk = Look(), values = _p.Value.GetDisplayedValues(), type = _p.Value.ValueType
            Dim context As New EditorContext(_grid, _p)
            Dim editor = _p.Value.ModalEditor(context)
            If (TypeOf lk Is PropertyCheckboxLook OrElse feelName = "checkbox") AndAlso type Is GetType(Boolean) Then
                _checks.Add(New CheckBox())
                AddHandler _checks(0).CheckedChanged, Sub() If Not _updating Then Commit(_checks(0).Checked)
            ElseIf (TypeOf lk Is PropertyCheckboxLook OrElse feelName = "checkbox") AndAlso type.IsEnum Then
                ' One check box per flag of the enum; the value is the flags ticked.
                For i = 0 To values.Length - 1
                    Dim c As New CheckBox With {.Text = values(i)}
                    AddHandler c.CheckedChanged, Sub() If Not _updating Then Commit(CheckedFlags())
                    _checks.Add(c)
                Next
            ElseIf (TypeOf lk Is PropertyRadioButtonLook OrElse feelName = "radiobutton") AndAlso values.Length > 0 Then
                For i = 0 To values.Length - 1
                    Dim index = i
                    Dim r As New RadioButton With {.Text = values(i)}
                    AddHandler r.CheckedChanged, Sub() If Not _updating AndAlso r.Checked Then Commit(_p.Value.ValueList()(index))
                    _radios.Add(r)
                Next
            ElseIf feelName = "editlist" OrElse TypeOf lk Is PropertyFontNameLook Then
                _combo = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown}
                If TypeOf lk Is PropertyFontNameLook Then
                    _combo.Items.AddRange(FontFamily.Families.Select(Function(f) f.Name).ToArray())
                Else
                    _combo.Items.AddRange(values)
                End If
                AddHandler _combo.SelectionChangeCommitted, Sub() CommitText(CStr(_combo.SelectedItem))
                AddTextHandlers(_combo)
            ElseIf values.Length > 0 AndAlso (feelName = "list" OrElse (feelName Is Nothing AndAlso editor Is Nothing AndAlso (type.IsEnum OrElse type Is GetType(Boolean)))) Then
                _combo = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                _combo.Items.AddRange(values)
                AddHandler _combo.SelectionChangeCommitted, Sub() If _combo.SelectedIndex >= 0 Then Commit(_p.Value.ValueList()(_combo.SelectedIndex))
            Else
                _box = New TextBox With {.BorderStyle = BorderStyle.None, .ReadOnly = _p.Value.IsReadOnly}
                AddTextHandlers(_box)
                If feelName = "editupdown" Then
                    AddHandler _box.KeyDown, Sub(s, e)
                                                 If e.KeyCode = Keys.Up Then _grid.UpDown(_p, PropertyUpDownEventArgs.UpDownButtons.Up, _box.Text)
                                                 If e.KeyCode = Keys.Down Then _grid.UpDown(_p, PropertyUpDownEventArgs.UpDownButtons.Down, _box.Text)
                                             End Sub
                    For Each b In {PropertyUpDownEventArgs.UpDownButtons.Up, PropertyUpDownEventArgs.UpDownButtons.Down}
                        Dim button = b
                        AddButton(New GlyphButton With {.Glyph = If(b = PropertyUpDownEventArgs.UpDownButtons.Down, 2, 1)}, Sub() _grid.UpDown(_p, button, _box.Text))
                    Next
                End If
            End If
            If feelName = "editbutton" OrElse editor IsNot Nothing Then AddButton(New GlyphButton(), Sub() _grid.ButtonClicked(_p))
            If editor IsNot Nothing AndAlso editor.GetPaintValueSupported(context) Then _swatch = editor
            For Each c As Control In New Control() {_box, _combo}.Concat(_checks).Concat(_radios).Concat(_buttons)
                If c Is Nothing Then Continue For
                If Not TypeOf c Is Button Then
                    c.BackColor = _grid.GridBackColor
                    c.ForeColor = _grid.GridForeColor
                End If
                AddHandler c.Enter, Sub() _grid.Selected = _p
                Controls.Add(c)
            Next
            ShowValue()
            PerformLayout()
        End Sub

        Private Function CheckedFlags() As Object
            Dim flags = _p.Value.ValueList(), sum As Long = 0
            For i = 0 To _checks.Count - 1
                If _checks(i).Checked Then sum = sum Or Convert.ToInt64(flags(i))
            Next
            Return [Enum].ToObject(_p.Value.ValueType, sum)
        End Function

        Private Sub AddButton(ByVal b As GlyphButton, ByVal click As Action)
            b.BackColor = SystemColors.Control
            AddHandler b.Click, Sub() click()
            _buttons.Add(b)
        End Sub

        Private Sub AddTextHandlers(ByVal c As Control)
            AddHandler c.KeyDown, Sub(s, e)
                                      If e.KeyCode = Keys.Enter Then
                                          e.SuppressKeyPress = True
                                          CommitText(c.Text)
                                      ElseIf e.KeyCode = Keys.Escape Then
                                          ShowValue()
                                      End If
                                  End Sub
            AddHandler c.Leave, Sub() CommitText(c.Text)
        End Sub

        Private Sub CommitText(ByVal text As String)
            If _updating OrElse IsDisposed OrElse Disposing OrElse text = _p.Value.Text Then Return
            Dim value As Object
            Try
                value = _p.Value.Parse(text)
            Catch ex As Exception
                ShowValue()
                Return
            End Try
            Commit(value)
        End Sub

        Private Sub Commit(ByVal value As Object)
            If _updating OrElse IsDisposed OrElse Disposing OrElse Equals(value, _p.Value.Current) Then Return
            _grid.SetValue(_p, value)
        End Sub

        ''' <summary>Shows the member's current value in the editor.</summary>
        Friend Sub ShowValue()
            If Not Built OrElse IsDisposed OrElse _p.IsCategory Then Return
            _updating = True
            Try
                Dim text = _p.Value.Text
                Dim index = Array.IndexOf(_p.Value.ValueList(), _p.Value.Current)
                If _box IsNot Nothing Then _box.Text = text
                If _combo IsNot Nothing Then
                    If _combo.DropDownStyle = ComboBoxStyle.DropDownList Then _combo.SelectedIndex = index Else _combo.Text = text
                End If
                If _checks.Count = 1 AndAlso _p.Value.ValueType Is GetType(Boolean) Then
                    _checks(0).Checked = CBool(_p.Value.Current)
                    _checks(0).Text = text
                Else
                    Dim flags = _p.Value.ValueList()
                    For i = 0 To _checks.Count - 1
                        _checks(i).Checked = (Convert.ToInt64(_p.Value.Current) And Convert.ToInt64(flags(i))) <> 0
                    Next
                End If
                For i = 0 To _radios.Count - 1
                    _radios(i).Checked = (i = index)
                Next
                If (_grid.ToolTipMode And PropertyGrid.ToolTipModes.Values) <> 0 AndAlso Controls.Count > 0 Then _grid.Tips.SetToolTip(Controls(0), text)
            Finally
                _updating = False
            End Try
            Invalidate()
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            Dim h = _grid.LineHeight, x = ValueX + 3, right = Width - 1
            For Each b In _buttons.AsEnumerable().Reverse()
                If b.Glyph > 0 Then
                    b.SetBounds(right - 16, If(b.Glyph = 2, h \ 2, 1), 16, h \ 2 - 1)
                    If b.Glyph = 2 Then Continue For
                    right -= 17
                Else
                    b.SetBounds(right - 22, 1, 22, h - 3)
                    right -= 23
                End If
            Next
            If _swatch IsNot Nothing Then x += 24
            If _box IsNot Nothing Then _box.SetBounds(x, (h - _box.Height) \ 2, right - x - 1, _box.Height)
            If _combo IsNot Nothing Then _combo.SetBounds(x - 2, (h - _combo.Height) \ 2, right - x + 2, _combo.Height)
            For Each list As IList(Of ButtonBase) In {_checks.Cast(Of ButtonBase)().ToList(), _radios.Cast(Of ButtonBase)().ToList()}
                For i = 0 To list.Count - 1
                    list(i).SetBounds(x, i * h + 1, right - x, h - 3)
                Next
            Next
            MyBase.OnLayout(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g = e.Graphics, h = _grid.LineHeight, selected = _grid.Selected Is _p
            Dim labelX = (_p.Depth + 1) * Indent + 2, labelRight = If(_p.IsCategory, Width, ValueX)
            g.Clear(If(_p.IsCategory, _grid.GridColor, _grid.GridBackColor))
            Using margin As New SolidBrush(_grid.GridColor), line As New Pen(_grid.GridColor)
                g.FillRectangle(margin, 0, 0, Indent, Height)
                If selected Then
                    Using back As New SolidBrush(If(_grid.ContainsFocus, _grid.SelectedBackColor, _grid.SelectedNotFocusedBackColor))
                        g.FillRectangle(back, labelX - 2, 0, labelRight - labelX + 2, Height - 1)
                    End Using
                End If
                g.DrawLine(line, 0, Height - 1, Width, Height - 1)
                If Not _p.IsCategory Then g.DrawLine(line, ValueX, 0, ValueX, Height)
            End Using
            If _p.Children.Count > 0 Then
                Dim box As New Rectangle(_p.Depth * Indent + 2, (h - 9) \ 2, 8, 8)
                g.FillRectangle(Brushes.White, box)
                g.DrawRectangle(Pens.Gray, box)
                g.DrawLine(Pens.Black, box.Left + 2, box.Top + 4, box.Right - 2, box.Top + 4)
                If Not _p.IsExpanded Then g.DrawLine(Pens.Black, box.Left + 4, box.Top + 2, box.Left + 4, box.Bottom - 2)
            End If
            Dim images = _grid.ImageList
            If images IsNot Nothing AndAlso _p.ImageIndex >= 0 AndAlso _p.ImageIndex < images.Images.Count Then
                images.Draw(g, labelX, (h - images.ImageSize.Height) \ 2, _p.ImageIndex)
                labelX += images.ImageSize.Width + 2
            End If
            Dim color = If(selected AndAlso _grid.ContainsFocus, _grid.HighlightedTextColor, _grid.GridForeColor)
            Using f As New Font(Font, If(_p.IsCategory, FontStyle.Bold, FontStyle.Regular))
                TextRenderer.DrawText(g, _p.DisplayName, f, New Rectangle(labelX, 0, labelRight - labelX, h), color, _
                    TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
            End Using
            If _swatch IsNot Nothing Then
                Dim r As New Rectangle(ValueX + 3, 4, 20, h - 9)
                _swatch.PaintValue(_p.Value.Current, g, r)
                g.DrawRectangle(Pens.Black, r)
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            _grid.Selected = _p
            If _p.Children.Count > 0 AndAlso e.X < (_p.Depth + 1) * Indent Then Toggle() Else Focus()
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
            MyBase.OnDoubleClick(e)
            If _p.Children.Count > 0 Then Toggle()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Dim panel = DirectCast(Parent, ScrollableControl)
            panel.AutoScrollPosition = New Point(0, -panel.AutoScrollPosition.Y - e.Delta \ 120 * 3 * _grid.LineHeight)
        End Sub

        Private Sub Toggle()
            _grid.ExpandProperty(_grid.EnumeratorOf(_p), Not _p.IsExpanded)
        End Sub

        ''' <summary>A small button showing an ellipsis (Glyph 0), an up (1) or a down (2) arrow.</summary>
        Private Class GlyphButton
            Inherits Button
            Public Glyph As Integer

            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                MyBase.OnPaint(e)
                Dim cx = Width \ 2, cy = Height \ 2, d = If(Glyph = 2, 2, -2)
                If Glyph = 0 Then
                    For i = -1 To 1
                        e.Graphics.FillRectangle(Brushes.Black, cx + i * 4 - 1, cy + 2, 2, 2)
                    Next
                Else
                    e.Graphics.FillPolygon(Brushes.Black, New Point() {New Point(cx - 3, cy - d \ 2), New Point(cx + 4, cy - d \ 2), New Point(cx, cy + d)})
                End If
            End Sub
        End Class
    End Class

    ''' <summary>What a UITypeEditor sees: the row's object and member, and the grid's way of
    ''' showing its dialog or drop-down.</summary>
    Friend Class EditorContext
        Implements ITypeDescriptorContext, IWindowsFormsEditorService
        Private ReadOnly _grid As PropertyGrid
        Private ReadOnly _p As [Property]
        Private _dropDown As Form

        Public Sub New(ByVal grid As PropertyGrid, ByVal p As [Property])
            _grid = grid
            _p = p
        End Sub

        Public ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
            Get
                Return _p.Owner
            End Get
        End Property

        Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
            Get
                Return _p.Descriptor
            End Get
        End Property

        Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
            Return True
        End Function

        ''' <summary>
        ''' OnComponentChanged has an empty body in this stub, so a UITypeEditor that reports a
        ''' finished change here triggers no ComponentChanged notification and no refresh.
        ''' Implementations of ITypeDescriptorContext are meant to raise ComponentChanged at this
        ''' point.
        ''' </summary>
        Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
        End Sub

        Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            If serviceType Is GetType(IWindowsFormsEditorService) Then Return Me
            Return Nothing
        End Function

        Public Function ShowDialog(ByVal dialog As Form) As DialogResult Implements IWindowsFormsEditorService.ShowDialog
            Return dialog.ShowDialog(_grid.FindForm())
        End Function

        Public Sub DropDownControl(ByVal control As Control) Implements IWindowsFormsEditorService.DropDownControl
            _dropDown = New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, _
                .StartPosition = FormStartPosition.Manual, .Location = Cursor.Position, .ClientSize = control.Size}
            _dropDown.Controls.Add(control)
            AddHandler _dropDown.Deactivate, Sub() CloseDropDown()
            _dropDown.ShowDialog(_grid.FindForm())
            _dropDown.Controls.Remove(control)
            _dropDown.Dispose()
        End Sub

        Public Sub CloseDropDown() Implements IWindowsFormsEditorService.CloseDropDown
            If _dropDown IsNot Nothing Then _dropDown.Close()
        End Sub
    End Class

End Namespace
