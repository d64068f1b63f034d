<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormHeaderFooter
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormHeaderFooter))
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.GroupBoxFont = New System.Windows.Forms.GroupBox
        Me.TextBoxFontColor = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.ButtonFontColor = New System.Windows.Forms.Button
        Me.PanelSample = New System.Windows.Forms.Panel
        Me.LabelSample = New System.Windows.Forms.Label
        Me.LabelFontSize = New System.Windows.Forms.Label
        Me.LabelFontStyle = New System.Windows.Forms.Label
        Me.LabelFont = New System.Windows.Forms.Label
        Me.ComboBoxSizes = New System.Windows.Forms.ComboBox
        Me.ComboBoxStyle = New System.Windows.Forms.ComboBox
        Me.ComboBoxFonts = New System.Windows.Forms.ComboBox
        Me.GroupText = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBoxRight = New System.Windows.Forms.TextBox
        Me.TextBoxCenter = New System.Windows.Forms.TextBox
        Me.TextBoxLeft = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBoxVisible = New System.Windows.Forms.CheckBox
        Me.GroupLine = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TextBoxLineColor = New System.Windows.Forms.TextBox
        Me.ButtonLineColor = New System.Windows.Forms.Button
        Me.LabelLineWidth = New System.Windows.Forms.Label
        Me.NumericUpDownLineWidth = New System.Windows.Forms.NumericUpDown
        Me.CheckBoxLineVisible = New System.Windows.Forms.CheckBox
        Me.LabelStart = New System.Windows.Forms.Label
        Me.LabelPadding = New System.Windows.Forms.Label
        Me.NumericUpDownPadding = New System.Windows.Forms.NumericUpDown
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButtonAll = New System.Windows.Forms.RadioButton
        Me.RadioButtonActive = New System.Windows.Forms.RadioButton
        Me.CheckBoxMakeDefault = New System.Windows.Forms.CheckBox
        Me.ButtonLoadDefault = New System.Windows.Forms.Button
        Me.RadioButtonStartPage1 = New System.Windows.Forms.RadioButton
        Me.RadioButtonStartPage2 = New System.Windows.Forms.RadioButton
        Me.GroupBoxFont.SuspendLayout()
        Me.PanelSample.SuspendLayout()
        Me.GroupText.SuspendLayout()
        Me.GroupLine.SuspendLayout()
        CType(Me.NumericUpDownLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownPadding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.ButtonOk, "ButtonOk")
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'GroupBoxFont
        '
        Me.GroupBoxFont.Controls.Add(Me.TextBoxFontColor)
        Me.GroupBoxFont.Controls.Add(Me.Label9)
        Me.GroupBoxFont.Controls.Add(Me.Label8)
        Me.GroupBoxFont.Controls.Add(Me.ButtonFontColor)
        Me.GroupBoxFont.Controls.Add(Me.PanelSample)
        Me.GroupBoxFont.Controls.Add(Me.LabelFontSize)
        Me.GroupBoxFont.Controls.Add(Me.LabelFontStyle)
        Me.GroupBoxFont.Controls.Add(Me.LabelFont)
        Me.GroupBoxFont.Controls.Add(Me.ComboBoxSizes)
        Me.GroupBoxFont.Controls.Add(Me.ComboBoxStyle)
        Me.GroupBoxFont.Controls.Add(Me.ComboBoxFonts)
        resources.ApplyResources(Me.GroupBoxFont, "GroupBoxFont")
        Me.GroupBoxFont.Name = "GroupBoxFont"
        Me.GroupBoxFont.TabStop = False
        '
        'TextBoxFontColor
        '
        Me.TextBoxFontColor.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.TextBoxFontColor, "TextBoxFontColor")
        Me.TextBoxFontColor.Name = "TextBoxFontColor"
        Me.TextBoxFontColor.ReadOnly = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'ButtonFontColor
        '
        Me.ButtonFontColor.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonFontColor.Image = My.Resources.Resources.Ellipsis2
        resources.ApplyResources(Me.ButtonFontColor, "ButtonFontColor")
        Me.ButtonFontColor.Name = "ButtonFontColor"
        Me.ButtonFontColor.UseVisualStyleBackColor = True
        '
        'PanelSample
        '
        Me.PanelSample.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelSample.Controls.Add(Me.LabelSample)
        resources.ApplyResources(Me.PanelSample, "PanelSample")
        Me.PanelSample.Name = "PanelSample"
        '
        'LabelSample
        '
        Me.LabelSample.BackColor = System.Drawing.SystemColors.ControlLightLight
        resources.ApplyResources(Me.LabelSample, "LabelSample")
        Me.LabelSample.Name = "LabelSample"
        '
        'LabelFontSize
        '
        resources.ApplyResources(Me.LabelFontSize, "LabelFontSize")
        Me.LabelFontSize.Name = "LabelFontSize"
        '
        'LabelFontStyle
        '
        resources.ApplyResources(Me.LabelFontStyle, "LabelFontStyle")
        Me.LabelFontStyle.Name = "LabelFontStyle"
        '
        'LabelFont
        '
        resources.ApplyResources(Me.LabelFont, "LabelFont")
        Me.LabelFont.Name = "LabelFont"
        '
        'ComboBoxSizes
        '
        Me.ComboBoxSizes.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxSizes, "ComboBoxSizes")
        Me.ComboBoxSizes.Name = "ComboBoxSizes"
        '
        'ComboBoxStyle
        '
        Me.ComboBoxStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxStyle.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxStyle, "ComboBoxStyle")
        Me.ComboBoxStyle.Name = "ComboBoxStyle"
        '
        'ComboBoxFonts
        '
        Me.ComboBoxFonts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFonts.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxFonts, "ComboBoxFonts")
        Me.ComboBoxFonts.Name = "ComboBoxFonts"
        '
        'GroupText
        '
        Me.GroupText.Controls.Add(Me.Label7)
        Me.GroupText.Controls.Add(Me.Label6)
        Me.GroupText.Controls.Add(Me.Label5)
        Me.GroupText.Controls.Add(Me.Label4)
        Me.GroupText.Controls.Add(Me.TextBoxRight)
        Me.GroupText.Controls.Add(Me.TextBoxCenter)
        Me.GroupText.Controls.Add(Me.TextBoxLeft)
        Me.GroupText.Controls.Add(Me.Label3)
        Me.GroupText.Controls.Add(Me.Label2)
        Me.GroupText.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GroupText, "GroupText")
        Me.GroupText.Name = "GroupText"
        Me.GroupText.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TextBoxRight
        '
        resources.ApplyResources(Me.TextBoxRight, "TextBoxRight")
        Me.TextBoxRight.Name = "TextBoxRight"
        '
        'TextBoxCenter
        '
        resources.ApplyResources(Me.TextBoxCenter, "TextBoxCenter")
        Me.TextBoxCenter.Name = "TextBoxCenter"
        '
        'TextBoxLeft
        '
        resources.ApplyResources(Me.TextBoxLeft, "TextBoxLeft")
        Me.TextBoxLeft.Name = "TextBoxLeft"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'CheckBoxVisible
        '
        resources.ApplyResources(Me.CheckBoxVisible, "CheckBoxVisible")
        Me.CheckBoxVisible.Name = "CheckBoxVisible"
        Me.CheckBoxVisible.UseVisualStyleBackColor = True
        '
        'GroupLine
        '
        Me.GroupLine.Controls.Add(Me.Label12)
        Me.GroupLine.Controls.Add(Me.TextBoxLineColor)
        Me.GroupLine.Controls.Add(Me.ButtonLineColor)
        Me.GroupLine.Controls.Add(Me.LabelLineWidth)
        Me.GroupLine.Controls.Add(Me.NumericUpDownLineWidth)
        Me.GroupLine.Controls.Add(Me.CheckBoxLineVisible)
        resources.ApplyResources(Me.GroupLine, "GroupLine")
        Me.GroupLine.Name = "GroupLine"
        Me.GroupLine.TabStop = False
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'TextBoxLineColor
        '
        Me.TextBoxLineColor.BackColor = System.Drawing.Color.DimGray
        resources.ApplyResources(Me.TextBoxLineColor, "TextBoxLineColor")
        Me.TextBoxLineColor.Name = "TextBoxLineColor"
        Me.TextBoxLineColor.ReadOnly = True
        '
        'ButtonLineColor
        '
        Me.ButtonLineColor.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonLineColor.Image = My.Resources.Resources.Ellipsis2
        resources.ApplyResources(Me.ButtonLineColor, "ButtonLineColor")
        Me.ButtonLineColor.Name = "ButtonLineColor"
        Me.ButtonLineColor.UseVisualStyleBackColor = True
        '
        'LabelLineWidth
        '
        resources.ApplyResources(Me.LabelLineWidth, "LabelLineWidth")
        Me.LabelLineWidth.Name = "LabelLineWidth"
        '
        'NumericUpDownLineWidth
        '
        resources.ApplyResources(Me.NumericUpDownLineWidth, "NumericUpDownLineWidth")
        Me.NumericUpDownLineWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDownLineWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownLineWidth.Name = "NumericUpDownLineWidth"
        Me.NumericUpDownLineWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBoxLineVisible
        '
        resources.ApplyResources(Me.CheckBoxLineVisible, "CheckBoxLineVisible")
        Me.CheckBoxLineVisible.Name = "CheckBoxLineVisible"
        Me.CheckBoxLineVisible.UseVisualStyleBackColor = True
        '
        'LabelStart
        '
        resources.ApplyResources(Me.LabelStart, "LabelStart")
        Me.LabelStart.Name = "LabelStart"
        '
        'LabelPadding
        '
        resources.ApplyResources(Me.LabelPadding, "LabelPadding")
        Me.LabelPadding.Name = "LabelPadding"
        '
        'NumericUpDownPadding
        '
        Me.NumericUpDownPadding.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        resources.ApplyResources(Me.NumericUpDownPadding, "NumericUpDownPadding")
        Me.NumericUpDownPadding.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownPadding.Name = "NumericUpDownPadding"
        Me.NumericUpDownPadding.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButtonAll)
        Me.GroupBox1.Controls.Add(Me.RadioButtonActive)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'RadioButtonAll
        '
        resources.ApplyResources(Me.RadioButtonAll, "RadioButtonAll")
        Me.RadioButtonAll.Name = "RadioButtonAll"
        Me.RadioButtonAll.UseVisualStyleBackColor = True
        '
        'RadioButtonActive
        '
        resources.ApplyResources(Me.RadioButtonActive, "RadioButtonActive")
        Me.RadioButtonActive.Checked = True
        Me.RadioButtonActive.Name = "RadioButtonActive"
        Me.RadioButtonActive.TabStop = True
        Me.RadioButtonActive.UseVisualStyleBackColor = True
        '
        'CheckBoxMakeDefault
        '
        resources.ApplyResources(Me.CheckBoxMakeDefault, "CheckBoxMakeDefault")
        Me.CheckBoxMakeDefault.Name = "CheckBoxMakeDefault"
        Me.CheckBoxMakeDefault.UseVisualStyleBackColor = True
        '
        'ButtonLoadDefault
        '
        resources.ApplyResources(Me.ButtonLoadDefault, "ButtonLoadDefault")
        Me.ButtonLoadDefault.Name = "ButtonLoadDefault"
        Me.ButtonLoadDefault.UseVisualStyleBackColor = True
        '
        'RadioButtonStartPage1
        '
        resources.ApplyResources(Me.RadioButtonStartPage1, "RadioButtonStartPage1")
        Me.RadioButtonStartPage1.Checked = True
        Me.RadioButtonStartPage1.Name = "RadioButtonStartPage1"
        Me.RadioButtonStartPage1.TabStop = True
        Me.RadioButtonStartPage1.UseVisualStyleBackColor = True
        '
        'RadioButtonStartPage2
        '
        resources.ApplyResources(Me.RadioButtonStartPage2, "RadioButtonStartPage2")
        Me.RadioButtonStartPage2.Name = "RadioButtonStartPage2"
        Me.RadioButtonStartPage2.UseVisualStyleBackColor = True
        '
        'FormHeaderFooter
        '
        Me.AcceptButton = Me.ButtonOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.Controls.Add(Me.RadioButtonStartPage2)
        Me.Controls.Add(Me.RadioButtonStartPage1)
        Me.Controls.Add(Me.ButtonLoadDefault)
        Me.Controls.Add(Me.CheckBoxMakeDefault)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.NumericUpDownPadding)
        Me.Controls.Add(Me.LabelPadding)
        Me.Controls.Add(Me.GroupBoxFont)
        Me.Controls.Add(Me.GroupText)
        Me.Controls.Add(Me.CheckBoxVisible)
        Me.Controls.Add(Me.GroupLine)
        Me.Controls.Add(Me.LabelStart)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormHeaderFooter"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.GroupBoxFont.ResumeLayout(False)
        Me.GroupBoxFont.PerformLayout()
        Me.PanelSample.ResumeLayout(False)
        Me.GroupText.ResumeLayout(False)
        Me.GroupText.PerformLayout()
        Me.GroupLine.ResumeLayout(False)
        Me.GroupLine.PerformLayout()
        CType(Me.NumericUpDownLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownPadding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBoxFont As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonFontColor As System.Windows.Forms.Button
    Friend WithEvents PanelSample As System.Windows.Forms.Panel
    Friend WithEvents LabelFontSize As System.Windows.Forms.Label
    Friend WithEvents LabelFontStyle As System.Windows.Forms.Label
    Friend WithEvents LabelFont As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSizes As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxStyle As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFonts As System.Windows.Forms.ComboBox
    Friend WithEvents GroupText As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxRight As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCenter As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLeft As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxVisible As System.Windows.Forms.CheckBox
    Friend WithEvents GroupLine As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBoxLineColor As System.Windows.Forms.TextBox
    Friend WithEvents ButtonLineColor As System.Windows.Forms.Button
    Friend WithEvents LabelLineWidth As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownLineWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxLineVisible As System.Windows.Forms.CheckBox
    Friend WithEvents LabelStart As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LabelPadding As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownPadding As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSample As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonAll As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonActive As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxMakeDefault As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonLoadDefault As System.Windows.Forms.Button
    Friend WithEvents TextBoxFontColor As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonStartPage1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonStartPage2 As System.Windows.Forms.RadioButton
#End Region

End Class
