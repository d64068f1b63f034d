Imports BugzScoutDotNet


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFont
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PanelSample = New System.Windows.Forms.Panel
        Me.LabelSampleText = New System.Windows.Forms.Label
        Me.LabelSample = New System.Windows.Forms.Label
        Me.LabelFont = New System.Windows.Forms.Label
        Me.ComboBoxFonts = New System.Windows.Forms.ComboBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.LabelFontStyle = New System.Windows.Forms.Label
        Me.ComboBoxStyle = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButtonAll = New System.Windows.Forms.RadioButton
        Me.RadioButtonActive = New System.Windows.Forms.RadioButton
        Me.PanelSample.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelSample
        '
        Me.PanelSample.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelSample.Controls.Add(Me.LabelSampleText)
        Me.PanelSample.Location = New System.Drawing.Point(12, 83)
        Me.PanelSample.Name = "PanelSample"
        Me.PanelSample.Padding = New System.Windows.Forms.Padding(1)
        Me.PanelSample.Size = New System.Drawing.Size(350, 41)
        Me.PanelSample.TabIndex = 10
        '
        'LabelSampleText
        '
        Me.LabelSampleText.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.LabelSampleText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelSampleText.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSampleText.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelSampleText.Location = New System.Drawing.Point(1, 1)
        Me.LabelSampleText.Name = "LabelSampleText"
        Me.LabelSampleText.Size = New System.Drawing.Size(348, 39)
        Me.LabelSampleText.TabIndex = 0
        Me.LabelSampleText.Text = "Sample"
        Me.LabelSampleText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSample
        '
        Me.LabelSample.AutoSize = True
        Me.LabelSample.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelSample.Location = New System.Drawing.Point(9, 67)
        Me.LabelSample.Name = "LabelSample"
        Me.LabelSample.Size = New System.Drawing.Size(48, 13)
        Me.LabelSample.TabIndex = 4
        Me.LabelSample.Text = "Preview:"
        '
        'LabelFont
        '
        Me.LabelFont.AutoSize = True
        Me.LabelFont.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFont.Location = New System.Drawing.Point(9, 16)
        Me.LabelFont.Name = "LabelFont"
        Me.LabelFont.Size = New System.Drawing.Size(60, 13)
        Me.LabelFont.TabIndex = 0
        Me.LabelFont.Text = "Font name:"
        '
        'ComboBoxFonts
        '
        Me.ComboBoxFonts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFonts.FormattingEnabled = True
        Me.ComboBoxFonts.Location = New System.Drawing.Point(12, 32)
        Me.ComboBoxFonts.Name = "ComboBoxFonts"
        Me.ComboBoxFonts.Size = New System.Drawing.Size(223, 21)
        Me.ComboBoxFonts.TabIndex = 1
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonCancel.Location = New System.Drawing.Point(287, 219)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "&Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonOk.Location = New System.Drawing.Point(206, 219)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 7
        Me.ButtonOk.Text = "&OK"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'LabelFontStyle
        '
        Me.LabelFontStyle.AutoSize = True
        Me.LabelFontStyle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelFontStyle.Location = New System.Drawing.Point(249, 16)
        Me.LabelFontStyle.Name = "LabelFontStyle"
        Me.LabelFontStyle.Size = New System.Drawing.Size(33, 13)
        Me.LabelFontStyle.TabIndex = 2
        Me.LabelFontStyle.Text = "Style:"
        '
        'ComboBoxStyle
        '
        Me.ComboBoxStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxStyle.FormattingEnabled = True
        Me.ComboBoxStyle.Location = New System.Drawing.Point(252, 32)
        Me.ComboBoxStyle.Name = "ComboBoxStyle"
        Me.ComboBoxStyle.Size = New System.Drawing.Size(110, 21)
        Me.ComboBoxStyle.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButtonAll)
        Me.GroupBox1.Controls.Add(Me.RadioButtonActive)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 142)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(349, 54)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply to"
        '
        'RadioButtonAll
        '
        Me.RadioButtonAll.AutoSize = True
        Me.RadioButtonAll.Location = New System.Drawing.Point(171, 22)
        Me.RadioButtonAll.Name = "RadioButtonAll"
        Me.RadioButtonAll.Size = New System.Drawing.Size(120, 17)
        Me.RadioButtonAll.TabIndex = 1
        Me.RadioButtonAll.Text = "All &open worksheets"
        Me.RadioButtonAll.UseVisualStyleBackColor = True
        '
        'RadioButtonActive
        '
        Me.RadioButtonActive.AutoSize = True
        Me.RadioButtonActive.Checked = True
        Me.RadioButtonActive.Location = New System.Drawing.Point(23, 22)
        Me.RadioButtonActive.Name = "RadioButtonActive"
        Me.RadioButtonActive.Size = New System.Drawing.Size(129, 17)
        Me.RadioButtonActive.TabIndex = 0
        Me.RadioButtonActive.TabStop = True
        Me.RadioButtonActive.Text = "&Active worksheet only"
        Me.RadioButtonActive.UseVisualStyleBackColor = True
        '
        'FormFont
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(374, 254)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LabelFontStyle)
        Me.Controls.Add(Me.ComboBoxStyle)
        Me.Controls.Add(Me.PanelSample)
        Me.Controls.Add(Me.LabelSample)
        Me.Controls.Add(Me.LabelFont)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ComboBoxFonts)
        Me.Controls.Add(Me.ButtonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormFont"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Font"
        Me.PanelSample.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelSample As System.Windows.Forms.Panel
    Friend WithEvents LabelSampleText As System.Windows.Forms.Label
    Friend WithEvents LabelSample As System.Windows.Forms.Label
    Friend WithEvents LabelFont As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFonts As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents LabelFontStyle As System.Windows.Forms.Label
    Friend WithEvents ComboBoxStyle As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonAll As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonActive As System.Windows.Forms.RadioButton
End Class
