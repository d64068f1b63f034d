<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBorder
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
        Me.CheckBoxVisible = New System.Windows.Forms.CheckBox()
        Me.LabelColor = New System.Windows.Forms.Label()
        Me.PanelColor = New System.Windows.Forms.Panel()
        Me.ButtonColor = New System.Windows.Forms.Button()
        Me.LabelLineWidth = New System.Windows.Forms.Label()
        Me.ComboBoxLineWidth = New System.Windows.Forms.ComboBox()
        Me.GroupBoxApply = New System.Windows.Forms.GroupBox()
        Me.RadioButtonActive = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAll = New System.Windows.Forms.RadioButton()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.GroupBoxApply.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxVisible
        '
        Me.CheckBoxVisible.AutoSize = True
        Me.CheckBoxVisible.Location = New System.Drawing.Point(12, 12)
        Me.CheckBoxVisible.Name = "CheckBoxVisible"
        Me.CheckBoxVisible.Size = New System.Drawing.Size(123, 17)
        Me.CheckBoxVisible.TabIndex = 0
        Me.CheckBoxVisible.Text = "&Show a page border"
        Me.CheckBoxVisible.UseVisualStyleBackColor = True
        '
        'LabelColor
        '
        Me.LabelColor.AutoSize = True
        Me.LabelColor.Location = New System.Drawing.Point(12, 44)
        Me.LabelColor.Name = "LabelColor"
        Me.LabelColor.Size = New System.Drawing.Size(34, 13)
        Me.LabelColor.TabIndex = 1
        Me.LabelColor.Text = "Color:"
        '
        'PanelColor
        '
        Me.PanelColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelColor.Location = New System.Drawing.Point(90, 40)
        Me.PanelColor.Name = "PanelColor"
        Me.PanelColor.Size = New System.Drawing.Size(60, 21)
        Me.PanelColor.TabIndex = 2
        '
        'ButtonColor
        '
        Me.ButtonColor.Location = New System.Drawing.Point(156, 39)
        Me.ButtonColor.Name = "ButtonColor"
        Me.ButtonColor.Size = New System.Drawing.Size(75, 23)
        Me.ButtonColor.TabIndex = 3
        Me.ButtonColor.Text = "&Color..."
        Me.ButtonColor.UseVisualStyleBackColor = True
        '
        'LabelLineWidth
        '
        Me.LabelLineWidth.AutoSize = True
        Me.LabelLineWidth.Location = New System.Drawing.Point(12, 75)
        Me.LabelLineWidth.Name = "LabelLineWidth"
        Me.LabelLineWidth.Size = New System.Drawing.Size(60, 13)
        Me.LabelLineWidth.TabIndex = 4
        Me.LabelLineWidth.Text = "Line &width:"
        '
        'ComboBoxLineWidth
        '
        Me.ComboBoxLineWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLineWidth.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.ComboBoxLineWidth.Location = New System.Drawing.Point(90, 72)
        Me.ComboBoxLineWidth.Name = "ComboBoxLineWidth"
        Me.ComboBoxLineWidth.Size = New System.Drawing.Size(60, 21)
        Me.ComboBoxLineWidth.TabIndex = 5
        '
        'GroupBoxApply
        '
        Me.GroupBoxApply.Controls.Add(Me.RadioButtonActive)
        Me.GroupBoxApply.Controls.Add(Me.RadioButtonAll)
        Me.GroupBoxApply.Location = New System.Drawing.Point(12, 104)
        Me.GroupBoxApply.Name = "GroupBoxApply"
        Me.GroupBoxApply.Size = New System.Drawing.Size(260, 68)
        Me.GroupBoxApply.TabIndex = 6
        Me.GroupBoxApply.TabStop = False
        Me.GroupBoxApply.Text = "Apply to"
        '
        'RadioButtonActive
        '
        Me.RadioButtonActive.AutoSize = True
        Me.RadioButtonActive.Checked = True
        Me.RadioButtonActive.Location = New System.Drawing.Point(12, 20)
        Me.RadioButtonActive.Name = "RadioButtonActive"
        Me.RadioButtonActive.Size = New System.Drawing.Size(98, 17)
        Me.RadioButtonActive.TabIndex = 0
        Me.RadioButtonActive.TabStop = True
        Me.RadioButtonActive.Text = "&This worksheet"
        Me.RadioButtonActive.UseVisualStyleBackColor = True
        '
        'RadioButtonAll
        '
        Me.RadioButtonAll.AutoSize = True
        Me.RadioButtonAll.Location = New System.Drawing.Point(12, 43)
        Me.RadioButtonAll.Name = "RadioButtonAll"
        Me.RadioButtonAll.Size = New System.Drawing.Size(128, 17)
        Me.RadioButtonAll.TabIndex = 1
        Me.RadioButtonAll.Text = "&All open worksheets"
        Me.RadioButtonAll.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOk.Location = New System.Drawing.Point(116, 184)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 7
        Me.ButtonOk.Text = "&OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(197, 184)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "&Cancel"
        '
        'FormBorder
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(284, 219)
        Me.Controls.Add(Me.CheckBoxVisible)
        Me.Controls.Add(Me.LabelColor)
        Me.Controls.Add(Me.PanelColor)
        Me.Controls.Add(Me.ButtonColor)
        Me.Controls.Add(Me.LabelLineWidth)
        Me.Controls.Add(Me.ComboBoxLineWidth)
        Me.Controls.Add(Me.GroupBoxApply)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormBorder"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Page Border"
        Me.GroupBoxApply.ResumeLayout(False)
        Me.GroupBoxApply.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBoxVisible As System.Windows.Forms.CheckBox
    Friend WithEvents LabelColor As System.Windows.Forms.Label
    Friend WithEvents PanelColor As System.Windows.Forms.Panel
    Friend WithEvents ButtonColor As System.Windows.Forms.Button
    Friend WithEvents LabelLineWidth As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLineWidth As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxApply As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonActive As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAll As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
