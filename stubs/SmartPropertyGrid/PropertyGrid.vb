' Stand-in for VisualHint.SmartPropertyGrid written for this project: the grid control. Each row
' is a small control in a scrolling panel; its editor (text box, list, check box, radio buttons,
' up-down arrows, ellipsis button) is made from the feel and look the program gives the row.
Imports System.ComponentModel

Namespace Global.VisualHint.SmartPropertyGrid

    Public Class PropertyGrid
        Inherits Control

        ''' <summary>Bit 1 shows the full label as a tooltip, bit 2 the full value.</summary>
        Public Enum ToolTipModes
            None = 0
            Labels = 1
            Values = 2
            LabelsAndValues = 3
        End Enum

        Private Shared ReadOnly FeelNames As String() = {"checkbox", "editbutton", "editlist", "editupdown", "list", "radiobutton"}
        Private Shared ReadOnly Feels As New Dictionary(Of String, PropertyFeel)
        Private ReadOnly _roots As New List(Of [Property])
        Private ReadOnly _panel As New RowsPanel(Me)
        Private ReadOnly _comments As New CommentsBox(Me)
        Friend ReadOnly Tips As New ToolTip()
        Private _selected As [Property]
        Private _layoutPending As Boolean

        Public Property ImageList As ImageList
        Public Property PropertyVerticalMargin As Integer = 4
        Public Property HighlightedTextColor As Color = SystemColors.HighlightText
        Public Property GridBackColor As Color = SystemColors.Window
        Public Property GridForeColor As Color = SystemColors.WindowText
        Public Property GridColor As Color = SystemColors.Control
        Public Property SelectedBackColor As Color = SystemColors.Highlight
        Public Property SelectedNotFocusedBackColor As Color = SystemColors.Control
        Public Property ToolTipMode As ToolTipModes
        ''' <summary>0: a value the validators refuse is dropped and the old value shown again.</summary>
        Public Property ValueNotValidBehaviorMode As Integer

        Public Sub New()
            _panel.Dock = DockStyle.Fill
            _comments.Dock = DockStyle.Bottom
            _comments.Height = 60
            Controls.Add(_panel)
            Controls.Add(_comments)
        End Sub

        Public Property CommentsVisibility As Boolean
            Get
                Return _comments.Visible
            End Get
            Set(ByVal value As Boolean)
                _comments.Visible = value
            End Set
        End Property

        Public Property CommentsHeight As Integer
            Get
                Return _comments.Height
            End Get
            Set(ByVal value As Integer)
                _comments.Height = value
            End Set
        End Property

        Public Property CommentsBackColor As Color
            Get
                Return _comments.BackColor
            End Get
            Set(ByVal value As Color)
                _comments.BackColor = value
            End Set
        End Property

        Public Function GetRegisteredFeel(ByVal name As String) As PropertyFeel
            If Array.IndexOf(FeelNames, name) < 0 Then Return Nothing
            SyncLock Feels
                If Not Feels.ContainsKey(name) Then Feels(name) = New PropertyFeel(name)
                Return Feels(name)
            End SyncLock
        End Function

#Region " Rows "

        Public ReadOnly Property FirstProperty As PropertyEnumerator
            Get
                Return New PropertyEnumerator(_roots, 0)
            End Get
        End Property

        Public Function AppendRootCategory(ByVal id As Integer, ByVal label As String) As PropertyEnumerator
            Return Append(_roots, New [Property](id, label) With {.IsCategory = True, .IsExpanded = True})
        End Function

        Public Function AppendSubCategory(ByVal parent As PropertyEnumerator, ByVal id As Integer, ByVal label As String) As PropertyEnumerator
            Return Append(parent.Property.Children, New [Property](id, label) With {.IsCategory = True, .IsExpanded = True, .Parent = parent.Property})
        End Function

        ''' <summary>Adds a row bound to the member memberName of container. PropertyHide attributes
        ''' name children of the value (Font parts) that get no row.</summary>
        Public Function AppendProperty(ByVal parent As PropertyEnumerator, ByVal id As Integer, ByVal label As String, ByVal container As Object, ByVal memberName As String, _
                <System.Runtime.InteropServices.Optional()> ByVal comment As String, ByVal ParamArray attributes As Attribute()) As PropertyEnumerator
            Dim p As New [Property](id, label) With {.Parent = parent.Property, .Target = container, .Comment = comment}
            p.Descriptor = TypeDescriptor.GetProperties(container)(memberName)
            For Each a In If(attributes, New Attribute() {}).OfType(Of PropertyHideAttribute)()
                p.Hidden.Add(a.Child)
            Next
            Dim result = Append(parent.Property.Children, p)
            Dim value = p.Value.Current
            If value IsNot Nothing AndAlso p.Value.Converter.GetPropertiesSupported() Then
                For Each d As PropertyDescriptor In p.Value.Converter.GetProperties(value)
                    If Not p.Hidden.Contains(d.Name) Then Append(p.Children, New [Property](0, d.DisplayName) With {.Parent = p, .Descriptor = d})
                Next
            End If
            Return result
        End Function

        Private Function Append(ByVal list As List(Of [Property]), ByVal p As [Property]) As PropertyEnumerator
            p.Grid = Me
            list.Add(p)
            p.Row = New RowControl(Me, p)
            _panel.Controls.Add(p.Row)
            RequestLayout()
            Return New PropertyEnumerator(list, list.Count - 1)
        End Function

        Public Sub Clear()
            _selected = Nothing
            _roots.Clear()
            Dim rows = _panel.Controls.Cast(Of Control)().ToArray()
            _panel.Controls.Clear()
            For Each r In rows
                r.Dispose()
            Next
            _comments.Invalidate()
        End Sub

        Public Sub ExpandProperty(ByVal propertyEnum As PropertyEnumerator, ByVal expand As Boolean)
            If propertyEnum Is Nothing OrElse propertyEnum.Property Is Nothing Then Return
            propertyEnum.Property.IsExpanded = expand
            RequestLayout()
        End Sub

        Public Sub ExpandAllProperties(ByVal expand As Boolean)
            For Each p In AllRows()
                If p.Children.Count > 0 Then p.IsExpanded = expand
            Next
            RequestLayout()
        End Sub

        Friend Iterator Function AllRows(Optional ByVal onlyShown As Boolean = False) As IEnumerable(Of [Property])
            Dim stack As New Stack(Of IEnumerator(Of [Property]))
            stack.Push(_roots.GetEnumerator())
            While stack.Count > 0
                If Not stack.Peek().MoveNext() Then
                    stack.Pop()
                    Continue While
                End If
                Dim p = stack.Peek().Current
                Yield p
                If p.IsExpanded OrElse Not onlyShown Then stack.Push(p.Children.GetEnumerator())
            End While
        End Function

        Friend Function EnumeratorOf(ByVal p As [Property]) As PropertyEnumerator
            Dim list = If(p.Parent Is Nothing, _roots, p.Parent.Children)
            Return New PropertyEnumerator(list, list.IndexOf(p))
        End Function

        Friend Sub RowChanged(ByVal p As [Property])
            If p.Row IsNot Nothing Then DirectCast(p.Row, RowControl).Built = False
            RequestLayout()
        End Sub

        ' Rows are laid out once the program has finished appending and setting them up.
        Private Sub RequestLayout()
            If _layoutPending Then Return
            If IsHandleCreated Then
                _layoutPending = True
                BeginInvoke(New MethodInvoker(AddressOf LayoutRows))
            End If
        End Sub

        Private Sub LayoutRows()
            _layoutPending = False
            If Not IsDisposed Then _panel.PerformLayout()
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
            MyBase.OnHandleCreated(e)
            RequestLayout()
        End Sub

        Friend ReadOnly Property LineHeight As Integer
            Get
                Return Math.Max(Font.Height + PropertyVerticalMargin + 4, 22)
            End Get
        End Property

        ''' <summary>Shows the rows' values again from their members, after laying them out.</summary>
        Public Overrides Sub Refresh()
            _panel.PerformLayout()
            RefreshValues()
            MyBase.Refresh()
        End Sub

        Private Sub RefreshValues()
            For Each p In AllRows()
                If p.Row IsNot Nothing Then DirectCast(p.Row, RowControl).ShowValue()
            Next
        End Sub

        Friend Property Selected As [Property]
            Get
                Return _selected
            End Get
            Set(ByVal value As [Property])
                If value Is _selected Then Return
                Dim old = _selected
                _selected = value
                If old IsNot Nothing AndAlso old.Row IsNot Nothing Then old.Row.Invalidate()
                If value IsNot Nothing AndAlso value.Row IsNot Nothing Then value.Row.Invalidate()
                _comments.Invalidate()
            End Set
        End Property

#End Region

#Region " Changing values "

        ''' <summary>Checks value with the row's validators, writes it to the bound member (a child
        ''' row builds a new value for its parent) and raises OnPropertyChanged.</summary>
        Friend Sub SetValue(ByVal p As [Property], ByVal value As Object)
            If Not p.Value.IsValid(value) Then
                DirectCast(p.Row, RowControl).ShowValue()
                Return
            End If
            Try
                If p.IsChild Then
                    Dim parent = p.Parent.Value
                    Dim parts As New Hashtable()
                    For Each d As PropertyDescriptor In parent.Converter.GetProperties(parent.Current)
                        parts(d.Name) = If(d.Name = p.Descriptor.Name, value, d.GetValue(parent.Current))
                    Next
                    p.Parent.Descriptor.SetValue(p.Parent.Target, parent.Converter.CreateInstance(parts))
                Else
                    p.Descriptor.SetValue(p.Target, value)
                End If
            Catch ex As Exception
                While ex.InnerException IsNot Nothing
                    ex = ex.InnerException
                End While
                MessageBox.Show(Me, ex.Message, p.DisplayName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                RefreshValues()
                Return
            End Try
            OnPropertyChanged(New PropertyChangedEventArgs(EnumeratorOf(p)))
        End Sub

        Friend Sub ButtonClicked(ByVal p As [Property])
            Dim context As New EditorContext(Me, p)
            Dim editor = p.Value.ModalEditor(context)
            If editor Is Nothing Then
                OnPropertyButtonClicked(New PropertyButtonClickedEventArgs(EnumeratorOf(p)))
                Return
            End If
            Dim old = p.Value.Current
            Dim value = editor.EditValue(context, context, old)
            If Not Equals(value, old) Then SetValue(p, value)
        End Sub

        ''' <summary>The handler may rewrite e.Value; the grid then applies it. A value the handler
        ''' left as it was is stepped by one.</summary>
        Friend Sub UpDown(ByVal p As [Property], ByVal button As PropertyUpDownEventArgs.UpDownButtons, ByVal text As String)
            Dim e As New PropertyUpDownEventArgs(EnumeratorOf(p), button, text)
            OnPropertyUpDown(e)
            Dim number As Double
            If e.Value = text AndAlso Double.TryParse(text, number) Then
                e.Value = CStr(number + If(button = PropertyUpDownEventArgs.UpDownButtons.Up, 1, -1))
            End If
            Try
                Dim value = p.Value.Parse(e.Value)
                If Not Equals(value, p.Value.Current) Then SetValue(p, value)
            Catch ex As Exception
            End Try
            If p.Row IsNot Nothing AndAlso Not p.Row.IsDisposed Then DirectCast(p.Row, RowControl).ShowValue()
        End Sub

        ''' <summary>Called after a row's value was written to its member.</summary>
        Protected Overridable Sub OnPropertyChanged(ByVal e As PropertyChangedEventArgs)
            RefreshValues()
        End Sub

        ''' <summary>Called when the ellipsis button of a row without a modal editor is pressed.</summary>
        Protected Overridable Sub OnPropertyButtonClicked(ByVal e As PropertyButtonClickedEventArgs)
        End Sub

        ''' <summary>Called when an arrow of an up-down row is pressed, before the value changes.</summary>
        Protected Overridable Sub OnPropertyUpDown(ByVal e As PropertyUpDownEventArgs)
        End Sub

#End Region

        ''' <summary>Lays out the rows that are shown (all of whose parents are expanded).</summary>
        Private Class RowsPanel
            Inherits Panel
            Private ReadOnly _grid As PropertyGrid

            Public Sub New(ByVal grid As PropertyGrid)
                _grid = grid
                AutoScroll = True
            End Sub

            Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
                BackColor = _grid.GridBackColor
                Dim shown As New HashSet(Of [Property])(_grid.AllRows(True))
                Dim y = AutoScrollPosition.Y
                Dim total = shown.Sum(Function(p) _grid.LineHeight * p.HeightMultiplier)
                Dim width = Me.Width - If(total > Height, SystemInformation.VerticalScrollBarWidth, 0)
                For Each p In _grid.AllRows()
                    Dim row = DirectCast(p.Row, RowControl)
                    If row Is Nothing Then Continue For
                    Dim show = shown.Contains(p)
                    If show Then
                        If Not row.Built Then row.Build()
                        row.SetBounds(0, y, width, row.RowHeight)
                        y += row.RowHeight
                    End If
                    row.Visible = show
                Next
                ' Mono's scroll bars fail (Value out of range) in a client smaller than a scroll bar.
                If ClientSize.Width > SystemInformation.VerticalScrollBarWidth AndAlso ClientSize.Height > SystemInformation.HorizontalScrollBarHeight Then MyBase.OnLayout(e)
            End Sub

            Protected Overrides Sub OnResize(ByVal eventargs As System.EventArgs)
                MyBase.OnResize(eventargs)
                PerformLayout()
            End Sub
        End Class

        ''' <summary>Shows the selected row's name and comment.</summary>
        Private Class CommentsBox
            Inherits Control
            Private ReadOnly _grid As PropertyGrid

            Public Sub New(ByVal grid As PropertyGrid)
                _grid = grid
                DoubleBuffered = True
                BackColor = SystemColors.Control
            End Sub

            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                Dim p = _grid.Selected
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, _grid.GridColor, ButtonBorderStyle.Solid)
                If p Is Nothing Then Return
                Using bold As New Font(_grid.Font, FontStyle.Bold)
                    TextRenderer.DrawText(e.Graphics, p.DisplayName, bold, New Point(4, 4), _grid.GridForeColor)
                    Dim area As New Rectangle(4, 8 + bold.Height, Width - 8, Height - 12 - bold.Height)
                    TextRenderer.DrawText(e.Graphics, p.Comment, _grid.Font, area, _grid.GridForeColor, TextFormatFlags.WordBreak)
                End Using
            End Sub
        End Class

    End Class

End Namespace
