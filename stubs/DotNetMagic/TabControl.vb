' Stand-in for Crownwood.DotNetMagic written for this project: only the types and members its forms call.
Imports System.Collections
Imports Crownwood.DotNetMagic.Common

Namespace Global.Crownwood.DotNetMagic.Controls

    ''' <summary>
    ''' One page of a TabControl: a panel with the title shown on its tab and a tool tip.
    ''' </summary>
    Public Class TabPage
        Inherits Panel

        Private _title As String = String.Empty
        ''' <summary>Where the owning TabControl last laid out this page's tab.</summary>
        Friend TabRect As Rectangle

        Public Property ToolTip() As String
        Public Property InactiveTextColor() As Color

        Public Property Title() As String
            Get
                Return _title
            End Get
            Set(ByVal value As String)
                _title = value
                If Owner IsNot Nothing Then Owner.PerformLayout() : Owner.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' True while this page is the selected page of its TabControl; setting True selects it.
        ''' </summary>
        Public Property Selected() As Boolean
            Get
                Return Owner IsNot Nothing AndAlso Owner.SelectedTab Is Me
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso Owner IsNot Nothing Then Owner.SelectedTab = Me
            End Set
        End Property

        Private ReadOnly Property Owner() As TabControl
            Get
                Return TryCast(Parent, TabControl)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The pages of a TabControl in tab order; adding and removing updates the control.
    ''' </summary>
    Public Class TabPageCollection
        Inherits CollectionBase

        Private ReadOnly _owner As TabControl

        Friend Sub New(ByVal owner As TabControl)
            _owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As TabPage
            Get
                Return CType(List(index), TabPage)
            End Get
        End Property

        Public Sub Add(ByVal page As TabPage)
            List.Add(page)
        End Sub

        Public Sub AddRange(ByVal pages As TabPage())
            For Each page As TabPage In pages
                List.Add(page)
            Next
        End Sub

        Public Sub Remove(ByVal page As TabPage)
            List.Remove(page)
        End Sub

        Friend Function IndexOf(ByVal page As TabPage) As Integer
            Return List.IndexOf(page)
        End Function

        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            _owner.PageInserted(CType(value, TabPage), index)
        End Sub

        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            _owner.PageRemoved(CType(value, TabPage), index)
        End Sub
    End Class

    ''' <summary>
    ''' Tabs drawn in a strip along the top (wrapping onto more rows when Multiline), the selected
    ''' page filling the rest, and a close button at the right of the strip that raises ClosePressed.
    ''' </summary>
    Public Class TabControl
        Inherits Control

        Public Event ClosePressed As EventHandler
        Public Event SelectionChanged(ByVal sender As TabControl, ByVal oldPage As TabPage, ByVal newPage As TabPage)

        Private ReadOnly _pages As TabPageCollection
        Private _selected As Integer = -1
        Private _closeRect As Rectangle
        Private _stripHeight As Integer
        Private ReadOnly _tips As New System.Windows.Forms.ToolTip()
        Private _tipIndex As Integer = -1
        ''' <summary>Set by WizardControl, which uses the control as a page host without tabs.</summary>
        Friend HideTabs As Boolean

        ' Looks kept as settings; only Multiline, ShowClose and ToolTips change what is drawn.
        Public Property Style() As VisualStyle
        Public Property Multiline() As Boolean
        Public Property PositionTop() As Boolean = True
        Public Property ShowClose() As Boolean = True
        Public Property ShowDropSelect() As Boolean
        Public Property IDE2005TabJoined() As Boolean
        Public Property OfficeDockSides() As Boolean
        Public Property TextTips() As Boolean
        Public Property ToolTips() As Boolean = True

        Public Sub New()
            _pages = New TabPageCollection(Me)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public ReadOnly Property TabPages() As TabPageCollection
            Get
                Return _pages
            End Get
        End Property

        ''' <summary>The strip that holds the tabs, in client coordinates.</summary>
        Public ReadOnly Property TabsAreaRect() As Rectangle
            Get
                Return New Rectangle(0, 0, Width, _stripHeight)
            End Get
        End Property

        Public Overrides ReadOnly Property DisplayRectangle() As Rectangle
            Get
                Return New Rectangle(0, _stripHeight, Width, Math.Max(0, Height - _stripHeight))
            End Get
        End Property

        ''' <summary>Index of the selected page, -1 when there is none. Out-of-range values are ignored.</summary>
        Public Property SelectedIndex() As Integer
            Get
                Return _selected
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= _pages.Count OrElse value = _selected Then Return
                Dim oldPage As TabPage = SelectedTab
                _selected = value
                ChangeSelection(oldPage)
            End Set
        End Property

        Public Property SelectedTab() As TabPage
            Get
                Return If(_selected >= 0, _pages(_selected), Nothing)
            End Get
            Set(ByVal value As TabPage)
                SelectedIndex = _pages.IndexOf(value)
            End Set
        End Property

        Private Sub ChangeSelection(ByVal oldPage As TabPage)
            Dim newPage As TabPage = SelectedTab
            If newPage IsNot Nothing Then newPage.Visible = True
            If oldPage IsNot Nothing AndAlso oldPage IsNot newPage Then oldPage.Visible = False
            Invalidate()
            RaiseEvent SelectionChanged(Me, oldPage, newPage)
        End Sub

        Friend Sub PageInserted(ByVal page As TabPage, ByVal index As Integer)
            page.Dock = DockStyle.Fill
            page.Visible = False
            ' A hidden page is left out of docking, so it takes the page area here.
            page.Bounds = DisplayRectangle
            Controls.Add(page)
            If index <= _selected Then _selected += 1
            PerformLayout()
            Invalidate()
            If _selected < 0 Then SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' Removing the selected page selects the page that took its index, or the new last page.
        ''' </summary>
        Friend Sub PageRemoved(ByVal page As TabPage, ByVal index As Integer)
            Controls.Remove(page)
            Dim wasSelected As Boolean = index = _selected
            If index < _selected Then _selected -= 1
            If wasSelected Then _selected = Math.Min(index, _pages.Count - 1)
            PerformLayout()
            Invalidate()
            If wasSelected Then ChangeSelection(page)
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            Dim h As Integer = Font.Height + 8
            If HideTabs Then
                _stripHeight = 0
            Else
                _closeRect = New Rectangle(Width - h - 2, 2, h, h)
                Dim x As Integer = 2, y As Integer = 2
                For Each page As TabPage In _pages
                    Dim w As Integer = TextRenderer.MeasureText(page.Title, Font).Width + 16
                    If Multiline AndAlso x > 2 AndAlso x + w > _closeRect.Left Then
                        x = 2
                        y += h
                    End If
                    page.TabRect = New Rectangle(x, y, w, h)
                    x += w
                Next
                _stripHeight = y + h + 2
            End If
            MyBase.OnLayout(levent)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If HideTabs Then Return
            Dim g As Graphics = e.Graphics
            g.DrawLine(SystemPens.ControlDark, 0, _stripHeight - 1, Width, _stripHeight - 1)
            For i As Integer = 0 To _pages.Count - 1
                Dim page As TabPage = _pages(i)
                Dim r As Rectangle = page.TabRect
                Dim textColor As Color = ForeColor
                If i = _selected Then
                    g.FillRectangle(SystemBrushes.Window, r)
                ElseIf Not page.InactiveTextColor.IsEmpty Then
                    textColor = page.InactiveTextColor
                End If
                g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width, r.Height - 1)
                TextRenderer.DrawText(g, page.Title, Font, r, textColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            Next
            If ShowClose AndAlso _pages.Count > 0 Then
                Dim c As Rectangle = Rectangle.Inflate(_closeRect, -6, -6)
                Using pen As New Pen(ForeColor, 2)
                    g.DrawLine(pen, c.Left, c.Top, c.Right, c.Bottom)
                    g.DrawLine(pen, c.Left, c.Bottom, c.Right, c.Top)
                End Using
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim i As Integer = TabAt(e.Location)
            If i >= 0 Then SelectedIndex = i
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            If ShowClose AndAlso _pages.Count > 0 AndAlso e.Button = System.Windows.Forms.MouseButtons.Left AndAlso _closeRect.Contains(e.Location) Then
                RaiseEvent ClosePressed(Me, EventArgs.Empty)
            End If
            MyBase.OnMouseClick(e)
        End Sub

        ''' <summary>Shows the tool tip of the page whose tab is under the mouse.</summary>
        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim i As Integer = TabAt(e.Location)
            If i <> _tipIndex Then
                _tipIndex = i
                _tips.SetToolTip(Me, If(ToolTips AndAlso i >= 0, _pages(i).ToolTip, Nothing))
            End If
        End Sub

        Private Function TabAt(ByVal point As Point) As Integer
            If HideTabs Then Return -1
            For i As Integer = 0 To _pages.Count - 1
                If _pages(i).TabRect.Contains(point) Then Return i
            Next
            Return -1
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _tips.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
