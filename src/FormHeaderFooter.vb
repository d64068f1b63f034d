''' <summary>
''' A dialog that edits either a header or a footer settings object. A caller passes one object to
''' LoadHeaderProperties or LoadFooterProperties, which set the caption to "Header" or "Footer",
''' fill the font lists and copy the object's values into the controls while m_BlockEvents keeps the
''' combo handlers quiet. The font name, style and size combos rebuild the LabelSample font, and
''' that label's Font and ForeColor are what get stored. On OK the caption decides which object is
''' written back from the controls, and the make-default box saves a deep copy into application
''' settings, which ButtonLoadDefault reads back.
''' </summary>
Public Class FormHeaderFooter
    ''' <summary>
    ''' Object being edited; UpdateHeaderProperties writes into it in place, but
    ''' ButtonLoadDefaultClick replaces it with a new clone.
    ''' </summary>
    Private _myHeaderProperties As HeaderProperties
    Private _myFooterProperties As FooterProperties
    ''' <summary>
    ''' True while UpdateControls fills the controls, so the combo handlers skip GetFontStyles and
    ''' ShowSample for programmatic changes.
    ''' </summary>
    Private m_BlockEvents As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Callers read results here, since after a load-default the field no longer points at the
    ''' object that was passed in.
    ''' </summary>
    Public Property MyHeaderProperties() As HeaderProperties
        Get
            Return _myHeaderProperties
        End Get
        Set(ByVal value As HeaderProperties)
            _myHeaderProperties = value
        End Set
    End Property

    Public Property MyFooterProperties() As FooterProperties
        Get
            Return _myFooterProperties
        End Get
        Set(ByVal value As FooterProperties)
            _myFooterProperties = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the enabled state once the form loads, because CheckedChanged only fires if
    ''' UpdateControls actually changed the Visible box.
    ''' </summary>
    Private Sub FormHeaderFooterLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        EnableDisableControls()
    End Sub

    Public Sub LoadHeaderProperties(ByVal properties As HeaderProperties)
        If properties Is Nothing Then
            Throw New ArgumentNullException("properties")
        End If

        ' The caption set below is the only marker ButtonOkClick and ButtonLoadDefaultClick use to
        ' tell header from footer.
        _myHeaderProperties = properties
        Me.Text = "Header"
        ' The font lists must be filled before UpdateControls assigns combo text.
        LoadFontNames()
        LoadFontSizes()
        UpdateControls(_myHeaderProperties)
    End Sub

    Public Sub LoadFooterProperties(ByVal properties As FooterProperties)
        If properties Is Nothing Then
            Throw New ArgumentNullException("properties")
        End If
        _myFooterProperties = properties
        Me.Text = "Footer"
        LoadFontNames()
        LoadFontSizes()
        UpdateControls(_myFooterProperties)
    End Sub

    ''' <summary>
    ''' StartPage 1 selects the first radio button and any other value selects the second, so a
    ''' stored 3 comes back as 2 after OK.
    ''' </summary>
    Public Sub UpdateControls(ByVal properties As HeaderProperties)
        m_BlockEvents = True
        Me.CheckBoxVisible.Checked = properties.Visible

        If properties.StartPage = 1 Then
            Me.RadioButtonStartPage1.Checked = True
        Else
            Me.RadioButtonStartPage2.Checked = True
        End If

        ' NumericUpDown.Value throws ArgumentOutOfRangeException when the value is outside the
        ' control's Minimum and Maximum.
        Me.NumericUpDownPadding.Value = properties.Padding
        Me.TextBoxLeft.Text = properties.Fields.Field1
        Me.TextBoxCenter.Text = properties.Fields.Field2
        Me.TextBoxRight.Text = properties.Fields.Field3
        Me.LabelSample.Font = properties.Fields.MyFont
        Me.LabelSample.ForeColor = properties.Fields.MyColor
        Me.TextBoxFontColor.BackColor = properties.Fields.MyColor
        Me.ComboBoxFonts.Text = properties.Fields.MyFont.Name
        ' The style list is rebuilt for this font before the style text is set, so the stored
        ' style can match one of its items.
        GetFontStyles(properties.Fields.MyFont.Name)
        Me.ComboBoxStyle.Text = properties.Fields.MyFont.Style.ToString
        ' The Single size is converted to text implicitly, so 10.5 shows as "10.5".
        Me.ComboBoxSizes.Text = properties.Fields.MyFont.Size

        Me.CheckBoxLineVisible.Checked = properties.Line.Visible
        Me.NumericUpDownLineWidth.Value = properties.Line.LineWidth
        Me.TextBoxLineColor.BackColor = properties.Line.MyColor
        m_BlockEvents = False
    End Sub

    ''' <summary>
    ''' Same steps as the header overload, applied to a FooterProperties object.
    ''' </summary>
    Public Sub UpdateControls(ByVal properties As FooterProperties)
        m_BlockEvents = True
        Me.CheckBoxVisible.Checked = properties.Visible

        If properties.StartPage = 1 Then
            Me.RadioButtonStartPage1.Checked = True
        Else
            Me.RadioButtonStartPage2.Checked = True
        End If

        Me.NumericUpDownPadding.Value = properties.Padding
        Me.TextBoxLeft.Text = properties.Fields.Field1
        Me.TextBoxCenter.Text = properties.Fields.Field2
        Me.TextBoxRight.Text = properties.Fields.Field3
        Me.TextBoxFontColor.BackColor = properties.Fields.MyColor
        Me.LabelSample.Font = properties.Fields.MyFont
        Me.LabelSample.ForeColor = properties.Fields.MyColor
        Me.ComboBoxFonts.Text = properties.Fields.MyFont.Name
        GetFontStyles(properties.Fields.MyFont.Name)
        Me.ComboBoxStyle.Text = properties.Fields.MyFont.Style.ToString
        Me.ComboBoxSizes.Text = properties.Fields.MyFont.Size

        Me.CheckBoxLineVisible.Checked = properties.Line.Visible
        Me.NumericUpDownLineWidth.Value = properties.Line.LineWidth
        Me.TextBoxLineColor.BackColor = properties.Line.MyColor
        m_BlockEvents = False
    End Sub

    Private Sub CheckBoxVisibleCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxVisible.CheckedChanged
        EnableDisableControls()
    End Sub

    ''' <summary>
    ''' When Visible is unchecked, every direct child of the form is disabled and then the checkbox,
    ''' OK and Cancel are re-enabled, so the user can only turn the section back on or close; nested
    ''' controls follow their container.
    ''' </summary>
    Private Sub EnableDisableControls()
        If Me.CheckBoxVisible.Checked Then
            Dim c As Control
            For Each c In Me.Controls
                c.Enabled = True
            Next
        Else
            Dim c As Control
            For Each c In Me.Controls
                c.Enabled = False
            Next
            Me.CheckBoxVisible.Enabled = True
            Me.ButtonOk.Enabled = True
            Me.ButtonCancel.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Font and text color come from LabelSample rather than the combos, so ShowSample has to run
    ''' first, as ButtonOkClick does; the line color comes from the swatch's BackColor.
    ''' </summary>
    Public Sub UpdateHeaderProperties()
        _myHeaderProperties.Visible = Me.CheckBoxVisible.Checked
        If Me.RadioButtonStartPage1.Checked Then
            _myHeaderProperties.StartPage = 1
        Else
            _myHeaderProperties.StartPage = 2
        End If
        ' Convert.ToInt32 on a Decimal rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
        _myHeaderProperties.Padding = Convert.ToInt32(Me.NumericUpDownPadding.Value)
        _myHeaderProperties.Fields.Field1 = Me.TextBoxLeft.Text
        _myHeaderProperties.Fields.Field2 = Me.TextBoxCenter.Text
        _myHeaderProperties.Fields.Field3 = Me.TextBoxRight.Text
        _myHeaderProperties.Fields.MyFont = Me.LabelSample.Font
        _myHeaderProperties.Fields.MyColor = Me.LabelSample.ForeColor
        _myHeaderProperties.Line.Visible = Me.CheckBoxLineVisible.Checked
        _myHeaderProperties.Line.LineWidth = Convert.ToInt32(Me.NumericUpDownLineWidth.Value)
        _myHeaderProperties.Line.MyColor = Me.TextBoxLineColor.BackColor

        ' A deep clone is stored so later edits to the edited object do not change the saved
        ' default.
        If CheckBoxMakeDefault.Checked = True Then
            MySettings.AppSettings.DefaultHeaderProperties = DirectCast(Utilities.DeepClone(MyHeaderProperties), HeaderProperties)
        End If
    End Sub

    Public Sub UpdateFooterProperties()
        _myFooterProperties.Visible = Me.CheckBoxVisible.Checked
        If Me.RadioButtonStartPage1.Checked Then
            _myFooterProperties.StartPage = 1
        Else
            _myFooterProperties.StartPage = 2
        End If
        _myFooterProperties.Padding = Convert.ToInt32(Me.NumericUpDownPadding.Value)
        _myFooterProperties.Fields.Field1 = Me.TextBoxLeft.Text
        _myFooterProperties.Fields.Field2 = Me.TextBoxCenter.Text
        _myFooterProperties.Fields.Field3 = Me.TextBoxRight.Text
        _myFooterProperties.Fields.MyFont = Me.LabelSample.Font
        _myFooterProperties.Fields.MyColor = Me.LabelSample.ForeColor
        _myFooterProperties.Line.Visible = Me.CheckBoxLineVisible.Checked
        _myFooterProperties.Line.LineWidth = Convert.ToInt32(Me.NumericUpDownLineWidth.Value)
        _myFooterProperties.Line.MyColor = Me.TextBoxLineColor.BackColor

        If CheckBoxMakeDefault.Checked = True Then
            MySettings.AppSettings.DefaultFooterProperties = DirectCast(Utilities.DeepClone(MyFooterProperties), FooterProperties)
        End If
    End Sub

    ''' <summary>
    ''' The shared custom colors are passed into the dialog and saved back only on OK; the chosen
    ''' line color lives only in the swatch until an update method reads it.
    ''' </summary>
    Private Sub ButtonLineColorClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLineColor.Click
        Using c As New ColorDialog
            c.CustomColors = MySettings.AppSettings.CustomColors
            Dim result As DialogResult = c.ShowDialog
            If result = DialogResult.OK Then
                TextBoxLineColor.BackColor = c.Color
                MySettings.AppSettings.CustomColors = c.CustomColors
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Appends one item per installed family name without clearing the list first.
    ''' </summary>
    Private Sub LoadFontNames()
        Dim ifc As New Drawing.Text.InstalledFontCollection()
        Dim ffa As Drawing.FontFamily() = ifc.Families
        Dim i As Int32
        For i = 0 To ffa.Length - 1
            ComboBoxFonts.Items.Add(ffa(i).Name)
        Next
        ifc.Dispose()
    End Sub

    ''' <summary>
    ''' The current style text is captured before the list is cleared. Only the styles this family
    ''' supports are added, in the order Regular, Italic, Bold, "Bold, Italic", the last matching
    ''' FontStyle's flag text and GetFontStyleFromString. If the old style is missing, the first
    ''' item is selected; for example, "Bold, Italic" on a family offering only Regular becomes
    ''' "Regular".
    ''' </summary>
    Private Sub GetFontStyles(ByVal fontName As String)
        Dim found As Boolean
        Dim s As String = ComboBoxStyle.Text
        Dim ff As New FontFamily(fontName)
        ComboBoxStyle.Items.Clear()

        If ff.IsStyleAvailable(FontStyle.Regular) = True Then
            ComboBoxStyle.Items.Add(FontStyle.Regular.ToString)
        End If
        If ff.IsStyleAvailable(FontStyle.Italic) = True Then
            ComboBoxStyle.Items.Add(FontStyle.Italic.ToString)
        End If
        If ff.IsStyleAvailable(FontStyle.Bold) = True Then
            ComboBoxStyle.Items.Add(FontStyle.Bold.ToString)
        End If
        If ff.IsStyleAvailable(FontStyle.Bold Or FontStyle.Italic) = True Then
            ComboBoxStyle.Items.Add(FontStyle.Bold.ToString + ", " + FontStyle.Italic.ToString)
        End If
        ff.Dispose()

        'reselect the current style if it is available in the new font to help user out
        Dim i As Int32
        ' The loop does not stop at a match; setting Text to the same value again has no further
        ' effect.
        For i = 0 To Me.ComboBoxStyle.Items.Count - 1
            If Me.ComboBoxStyle.Items(i).ToString = s Then
                Me.ComboBoxStyle.Text = s
                found = True
            End If
        Next

        If Not found Then
            If ComboBoxStyle.Items.Count > 0 Then
                ComboBoxStyle.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fixed choices from 8 to 24; typed sizes are also accepted and checked by FontSizeOk.
    ''' </summary>
    Private Sub LoadFontSizes()
        Me.ComboBoxSizes.Items.Add(8)
        Me.ComboBoxSizes.Items.Add(9)
        Me.ComboBoxSizes.Items.Add(10)
        Me.ComboBoxSizes.Items.Add(11)
        Me.ComboBoxSizes.Items.Add(12)
        Me.ComboBoxSizes.Items.Add(14)
        Me.ComboBoxSizes.Items.Add(16)
        Me.ComboBoxSizes.Items.Add(18)
        Me.ComboBoxSizes.Items.Add(20)
        Me.ComboBoxSizes.Items.Add(22)
        Me.ComboBoxSizes.Items.Add(24)
    End Sub

    ''' <summary>
    ''' When the size fails FontSizeOk, the label keeps its previous font.
    ''' </summary>
    Private Sub ShowSample()
        If FontSizeOk(ComboBoxSizes) Then
            Dim s As FontStyle
            Dim size As Single
            Dim fontName As String
            Dim f As Font
            s = GetFontStyleFromString(ComboBoxStyle.Text)
            ' The implicit String to Single conversion relies on FontSizeOk having confirmed the
            ' text is numeric.
            size = ComboBoxSizes.Text
            fontName = Me.ComboBoxFonts.Text
            f = New Font(fontName, size, s)
            LabelSample.Font = f
        End If
    End Sub

    ''' <summary>
    ''' Unrecognized or empty text falls back to Regular.
    ''' </summary>
    Private Shared Function GetFontStyleFromString(ByVal styleName As String) As FontStyle
        Select Case styleName
            Case "Regular"
                Return FontStyle.Regular
            Case "Bold"
                Return FontStyle.Bold
            Case "Italic"
                Return FontStyle.Italic
            Case "Bold, Italic"
                Return FontStyle.Bold Or FontStyle.Italic
            Case Else
                Return FontStyle.Regular
        End Select
    End Function

    ''' <summary>
    ''' Returns True only for numeric text from 4 to 144 inclusive. Out-of-range text such as "3"
    ''' shows a message, refocuses the combo and returns False through the function's default value;
    ''' non-numeric text such as "abc" returns False with no message.
    ''' </summary>
    Private Shared Function FontSizeOk(ByVal combo As ComboBox) As Boolean
        If IsNumeric(combo.Text) Then
            Dim size As Single = combo.Text
            If (size < 4) Or (size > 144) Then
                Utilities.ShowInfoMessage(My.Resources.MessageFontSizeMsg)
                combo.Focus()
                Exit Function
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Rebuilding the style list can change its selection, which refreshes the sample through
    ''' ComboBoxStyle's handler.
    ''' </summary>
    Private Sub ComboBoxFontsSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxFonts.SelectedIndexChanged
        If Not m_BlockEvents Then
            GetFontStyles(Me.ComboBoxFonts.Text)
        End If
    End Sub

    Private Sub ComboBoxStyleSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxStyle.SelectedIndexChanged
        If Not m_BlockEvents Then
            ShowSample()
        End If
    End Sub

    Private Sub ComboBoxSizesSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxSizes.SelectedIndexChanged
        If Not m_BlockEvents Then
            ShowSample()
        End If
    End Sub

    ''' <summary>
    ''' The sample's ForeColor is what the update methods store; the swatch only displays it.
    ''' </summary>
    Private Sub ButtonFontColorClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFontColor.Click
        Using c As New ColorDialog
            c.CustomColors = MySettings.AppSettings.CustomColors
            Dim result As DialogResult = c.ShowDialog
            If result = DialogResult.OK Then
                TextBoxFontColor.BackColor = c.Color
                LabelSample.ForeColor = c.Color
                MySettings.AppSettings.CustomColors = c.CustomColors
            End If
        End Using
    End Sub

    Private Sub ButtonOkClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOk.Click
        ' Applies a size that was typed rather than picked, so LabelSample holds the final font
        ' before it is copied.
        ShowSample()
        If Me.Text = "Header" Then
            UpdateHeaderProperties()
        Else
            UpdateFooterProperties()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the edited object with a fresh clone of the saved default, so the object passed to
    ''' the load method stays unchanged and the result must be read from the property.
    ''' </summary>
    Private Sub ButtonLoadDefaultClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLoadDefault.Click
        If Me.Text = "Header" Then
            _myHeaderProperties = Utilities.DeepClone(MySettings.AppSettings.DefaultHeaderProperties)
            UpdateControls(_myHeaderProperties)
        Else
            _myFooterProperties = Utilities.DeepClone(MySettings.AppSettings.DefaultFooterProperties)
            UpdateControls(_myFooterProperties)
        End If
    End Sub


End Class
