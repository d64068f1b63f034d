' Stand-in for Crownwood.DotNetMagic written for this project: only the types and members its forms call.
Imports System.ComponentModel
Imports Crownwood.DotNetMagic.Common

Namespace Global.Crownwood.DotNetMagic.Controls

    Public Enum Status
        Yes
        No
    End Enum

    ''' <summary>
    ''' One page of a WizardControl. Its SubTitle shows in the header under the wizard's Title.
    ''' </summary>
    Public Class WizardPage
        Inherits TabPage

        Private _subTitle As String = String.Empty

        ' Looks kept as settings; the stand-in does not use them.
        Public Property FullPage() As Boolean
        Public Property InactiveBackColor() As Color
        Public Property InactiveTextBackColor() As Color
        Public Property SelectBackColor() As Color
        Public Property SelectTextBackColor() As Color
        Public Property SelectTextColor() As Color

        Public Property SubTitle() As String
            Get
                Return _subTitle
            End Get
            Set(ByVal value As String)
                _subTitle = value
                Dim wc As WizardControl = TryCast(If(Parent Is Nothing, Nothing, Parent.Parent), WizardControl)
                If wc IsNot Nothing Then wc.HeaderPanel.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A header (title, page subtitle, picture), the selected page, and a trailer with the Back,
    ''' Next, Finish and Cancel buttons. Back and Next raise a cancellable event first and then move
    ''' one page unless it was cancelled; every change of page raises WizardPageEnter.
    ''' </summary>
    Public Class WizardControl
        Inherits UserControl

        Friend Event BackClick As CancelEventHandler
        Friend Event NextClick As CancelEventHandler
        Friend Event FinishClick As EventHandler
        Friend Event CancelClick As EventHandler
        Friend Event WizardPageEnter(ByVal wp As WizardPage, ByVal wc As WizardControl)

        Private ReadOnly _header As New Panel()
        Private ReadOnly _trailer As New Panel()
        Private ReadOnly _host As New TabControl()
        Private ReadOnly _back As New Button()
        Private ReadOnly _next As New Button()
        Private ReadOnly _finish As New Button()
        Private ReadOnly _cancel As New Button()
        Private _title As String = String.Empty
        Private _picture As Image
        Private _showNext As Status = Status.Yes
        Private _enableNext As Status = Status.Yes
        Private _showFinish As Status = Status.Yes

        ''' <summary>
        ''' Style is only stored here. The header, trailer and buttons look the same for every
        ''' value, whereas the DotNetMagic WizardControl draws itself in the visual style it is
        ''' given.
        ''' </summary>
        Public Property Style() As VisualStyle
        Public Property TitleFont() As Font = New Font(Control.DefaultFont, FontStyle.Bold)
        Public Property SubTitleFont() As Font = Control.DefaultFont

        Public Sub New()
            _host.HideTabs = True
            _host.Dock = DockStyle.Fill
            _header.Dock = DockStyle.Top
            _header.Height = 64
            _header.BackColor = SystemColors.Window
            _trailer.Dock = DockStyle.Bottom
            _trailer.Height = 44
            Dim buttons As New FlowLayoutPanel()
            buttons.Dock = DockStyle.Fill
            buttons.FlowDirection = FlowDirection.RightToLeft
            buttons.Padding = New Padding(6, 10, 6, 6)
            _cancel.Text = "Cancel"
            _finish.Text = "&Finish"
            _next.Text = "&Next >"
            _back.Text = "< &Back"
            buttons.Controls.AddRange(New Control() {_cancel, _finish, _next, _back})
            _trailer.Controls.Add(buttons)
            Controls.Add(_host)
            Controls.Add(_header)
            Controls.Add(_trailer)
            AddHandler _header.Paint, AddressOf PaintHeader
            AddHandler _trailer.Paint, Sub(s As Object, e As PaintEventArgs) e.Graphics.DrawLine(SystemPens.ControlDark, 0, 0, _trailer.Width, 0)
            AddHandler _back.Click, Sub() MovePage(-1)
            AddHandler _next.Click, Sub() MovePage(1)
            AddHandler _finish.Click, Sub() RaiseEvent FinishClick(Me, EventArgs.Empty)
            AddHandler _cancel.Click, Sub() RaiseEvent CancelClick(Me, EventArgs.Empty)
            AddHandler _host.SelectionChanged, Sub(s As TabControl, oldPage As TabPage, newPage As TabPage) EnterPage()
            UpdateButtons()
        End Sub

        Public ReadOnly Property HeaderPanel() As Panel
            Get
                Return _header
            End Get
        End Property

        Public ReadOnly Property TrailerPanel() As Panel
            Get
                Return _trailer
            End Get
        End Property

        Public ReadOnly Property NextButton() As Button
            Get
                Return _next
            End Get
        End Property

        Public ReadOnly Property WizardPages() As TabPageCollection
            Get
                Return _host.TabPages
            End Get
        End Property

        Public Property SelectedIndex() As Integer
            Get
                Return _host.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                _host.SelectedIndex = value
            End Set
        End Property

        Public Property Title() As String
            Get
                Return _title
            End Get
            Set(ByVal value As String)
                _title = value
                _header.Invalidate()
            End Set
        End Property

        ''' <summary>Drawn at the right of the header.</summary>
        Public Property Picture() As Image
            Get
                Return _picture
            End Get
            Set(ByVal value As Image)
                _picture = value
                _header.Invalidate()
            End Set
        End Property

        Public Property ShowNextButton() As Status
            Get
                Return _showNext
            End Get
            Set(ByVal value As Status)
                _showNext = value
                UpdateButtons()
            End Set
        End Property

        Public Property EnableNextButton() As Status
            Get
                Return _enableNext
            End Get
            Set(ByVal value As Status)
                _enableNext = value
                UpdateButtons()
            End Set
        End Property

        Public Property ShowFinishButton() As Status
            Get
                Return _showFinish
            End Get
            Set(ByVal value As Status)
                _showFinish = value
                UpdateButtons()
            End Set
        End Property

        ''' <summary>Raises WizardPageEnter for the selected page (on every change, and when the dialog loads).</summary>
        Friend Sub EnterPage()
            Dim page As WizardPage = TryCast(_host.SelectedTab, WizardPage)
            If page IsNot Nothing Then RaiseEvent WizardPageEnter(page, Me)
            UpdateButtons()
            _header.Invalidate()
        End Sub

        Private Sub MovePage(ByVal stepBy As Integer)
            Dim e As New CancelEventArgs()
            If stepBy < 0 Then RaiseEvent BackClick(Me, e) Else RaiseEvent NextClick(Me, e)
            If Not e.Cancel Then SelectedIndex += stepBy
        End Sub

        Private Sub UpdateButtons()
            _back.Enabled = _host.SelectedIndex > 0
            _next.Visible = _showNext = Status.Yes
            _next.Enabled = _enableNext = Status.Yes
            _finish.Visible = _showFinish = Status.Yes
        End Sub

        Private Sub PaintHeader(ByVal sender As Object, ByVal e As PaintEventArgs)
            Dim textRight As Integer = _header.Width - 8
            If _picture IsNot Nothing Then
                textRight -= _picture.Width + 8
                e.Graphics.DrawImage(_picture, textRight + 8, (_header.Height - _picture.Height) \ 2)
            End If
            Dim titleHeight As Integer = TitleFont.Height + 2
            TextRenderer.DrawText(e.Graphics, _title, TitleFont, New Rectangle(12, 8, textRight - 12, titleHeight), _header.ForeColor, TextFormatFlags.EndEllipsis)
            Dim page As WizardPage = TryCast(_host.SelectedTab, WizardPage)
            If page IsNot Nothing Then
                TextRenderer.DrawText(e.Graphics, page.SubTitle, SubTitleFont, New Rectangle(24, 12 + titleHeight, textRight - 24, _header.Height - 14 - titleHeight), _header.ForeColor, TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis)
            End If
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, _header.Height - 1, _header.Width, _header.Height - 1)
        End Sub
    End Class

End Namespace

Namespace Global.Crownwood.DotNetMagic.Forms

    ''' <summary>
    ''' A dialog holding a WizardControl (WizardControlField) and passing its buttons and page
    ''' changes to the overridable On... methods. Cancel closes the dialog; Finish, unless
    ''' overridden, closes it with OK.
    ''' </summary>
    Public Class WizardDialog
        Inherits Form

        Public Enum TitleModes
            None
        End Enum

        Protected WizardControlField As Crownwood.DotNetMagic.Controls.WizardControl

        ''' <summary>
        ''' Style is only stored here, and nothing reads it. In DotNetMagic, the dialog's style
        ''' changes how it is drawn.
        ''' </summary>
        Public Property Style() As VisualStyle
        Public Property TitleMode() As TitleModes

        Public Sub New()
            WizardControlField = New Crownwood.DotNetMagic.Controls.WizardControl()
            WizardControlField.Dock = DockStyle.Fill
            Controls.Add(WizardControlField)
            AddHandler WizardControlField.BackClick, AddressOf OnBackClick
            AddHandler WizardControlField.NextClick, AddressOf OnNextClick
            AddHandler WizardControlField.FinishClick, AddressOf OnFinishClick
            AddHandler WizardControlField.CancelClick, Sub() Close()
            AddHandler WizardControlField.WizardPageEnter, AddressOf OnWizardPageEnter
        End Sub

        ''' <summary>The page shown first is entered once more here, after the pages got their names.</summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            WizardControlField.EnterPage()
            MyBase.OnLoad(e)
        End Sub

        Protected Overridable Sub OnWizardPageEnter(ByVal wp As Crownwood.DotNetMagic.Controls.WizardPage, ByVal wc As Crownwood.DotNetMagic.Controls.WizardControl)
        End Sub

        Protected Overridable Sub OnBackClick(ByVal sender As Object, ByVal e As CancelEventArgs)
        End Sub

        Protected Overridable Sub OnNextClick(ByVal sender As Object, ByVal e As CancelEventArgs)
        End Sub

        Protected Overridable Sub OnFinishClick(ByVal sender As Object, ByVal e As EventArgs)
            DialogResult = DialogResult.OK
        End Sub
    End Class

End Namespace
