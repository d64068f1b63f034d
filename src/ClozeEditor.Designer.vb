<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClozeEditor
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
        Me.LabelIncrements = New System.Windows.Forms.Label()
        Me.ComboBoxIncrements = New System.Windows.Forms.ComboBox()
        Me.LabelMinWordLength = New System.Windows.Forms.Label()
        Me.ComboBoxMinWordLength = New System.Windows.Forms.ComboBox()
        Me.LabelRemove = New System.Windows.Forms.Label()
        Me.TextBoxRemove = New System.Windows.Forms.TextBox()
        Me.CheckBoxNumbering = New System.Windows.Forms.CheckBox()
        Me.ButtonApply = New System.Windows.Forms.Button()
        Me.ButtonRestore = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.RichTextBoxEditor = New System.Windows.Forms.RichTextBox()
        Me.LabelWorksheet = New System.Windows.Forms.Label()
        Me.RichTextBoxAnswer = New System.Windows.Forms.RichTextBox()
        Me.LabelAnswer = New System.Windows.Forms.Label()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelIncrements
        '
        Me.LabelIncrements.AutoSize = True
        Me.LabelIncrements.Location = New System.Drawing.Point(12, 15)
        Me.LabelIncrements.Name = "LabelIncrements"
        Me.LabelIncrements.Size = New System.Drawing.Size(97, 13)
        Me.LabelIncrements.TabIndex = 0
        Me.LabelIncrements.Text = "Remove every &nth word:"
        '
        'ComboBoxIncrements
        '
        Me.ComboBoxIncrements.Items.AddRange(New Object() {"None", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.ComboBoxIncrements.Location = New System.Drawing.Point(150, 12)
        Me.ComboBoxIncrements.Name = "ComboBoxIncrements"
        Me.ComboBoxIncrements.Size = New System.Drawing.Size(70, 21)
        Me.ComboBoxIncrements.TabIndex = 1
        '
        'LabelMinWordLength
        '
        Me.LabelMinWordLength.AutoSize = True
        Me.LabelMinWordLength.Location = New System.Drawing.Point(240, 15)
        Me.LabelMinWordLength.Name = "LabelMinWordLength"
        Me.LabelMinWordLength.Size = New System.Drawing.Size(107, 13)
        Me.LabelMinWordLength.TabIndex = 2
        Me.LabelMinWordLength.Text = "&Minimum word length:"
        '
        'ComboBoxMinWordLength
        '
        Me.ComboBoxMinWordLength.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.ComboBoxMinWordLength.Location = New System.Drawing.Point(360, 12)
        Me.ComboBoxMinWordLength.Name = "ComboBoxMinWordLength"
        Me.ComboBoxMinWordLength.Size = New System.Drawing.Size(60, 21)
        Me.ComboBoxMinWordLength.TabIndex = 3
        '
        'LabelRemove
        '
        Me.LabelRemove.AutoSize = True
        Me.LabelRemove.Location = New System.Drawing.Point(12, 45)
        Me.LabelRemove.Name = "LabelRemove"
        Me.LabelRemove.Size = New System.Drawing.Size(132, 13)
        Me.LabelRemove.TabIndex = 4
        Me.LabelRemove.Text = "Also &remove these words:"
        '
        'TextBoxRemove
        '
        Me.TextBoxRemove.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxRemove.Location = New System.Drawing.Point(150, 42)
        Me.TextBoxRemove.Name = "TextBoxRemove"
        Me.TextBoxRemove.Size = New System.Drawing.Size(400, 20)
        Me.TextBoxRemove.TabIndex = 5
        '
        'CheckBoxNumbering
        '
        Me.CheckBoxNumbering.AutoSize = True
        Me.CheckBoxNumbering.Location = New System.Drawing.Point(12, 74)
        Me.CheckBoxNumbering.Name = "CheckBoxNumbering"
        Me.CheckBoxNumbering.Size = New System.Drawing.Size(115, 17)
        Me.CheckBoxNumbering.TabIndex = 6
        Me.CheckBoxNumbering.Text = "N&umber the blanks"
        Me.CheckBoxNumbering.UseVisualStyleBackColor = True
        '
        'ButtonApply
        '
        Me.ButtonApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonApply.Location = New System.Drawing.Point(566, 12)
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Size = New System.Drawing.Size(106, 23)
        Me.ButtonApply.TabIndex = 7
        Me.ButtonApply.Text = "Remove &Words"
        Me.ButtonApply.UseVisualStyleBackColor = True
        '
        'ButtonRestore
        '
        Me.ButtonRestore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRestore.Location = New System.Drawing.Point(566, 41)
        Me.ButtonRestore.Name = "ButtonRestore"
        Me.ButtonRestore.Size = New System.Drawing.Size(106, 23)
        Me.ButtonRestore.TabIndex = 8
        Me.ButtonRestore.Text = "Re&store Text"
        Me.ButtonRestore.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 100)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.RichTextBoxEditor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LabelWorksheet)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.RichTextBoxAnswer)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelAnswer)
        Me.SplitContainer1.Size = New System.Drawing.Size(660, 380)
        Me.SplitContainer1.SplitterDistance = 328
        Me.SplitContainer1.TabIndex = 9
        '
        'RichTextBoxEditor
        '
        Me.RichTextBoxEditor.BackColor = System.Drawing.SystemColors.Window
        Me.RichTextBoxEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBoxEditor.Location = New System.Drawing.Point(0, 18)
        Me.RichTextBoxEditor.Name = "RichTextBoxEditor"
        Me.RichTextBoxEditor.ReadOnly = True
        Me.RichTextBoxEditor.Size = New System.Drawing.Size(328, 362)
        Me.RichTextBoxEditor.TabIndex = 1
        Me.RichTextBoxEditor.Text = ""
        '
        'LabelWorksheet
        '
        Me.LabelWorksheet.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelWorksheet.Location = New System.Drawing.Point(0, 0)
        Me.LabelWorksheet.Name = "LabelWorksheet"
        Me.LabelWorksheet.Size = New System.Drawing.Size(328, 18)
        Me.LabelWorksheet.TabIndex = 0
        Me.LabelWorksheet.Text = "Worksheet"
        '
        'RichTextBoxAnswer
        '
        Me.RichTextBoxAnswer.BackColor = System.Drawing.SystemColors.Window
        Me.RichTextBoxAnswer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBoxAnswer.Location = New System.Drawing.Point(0, 18)
        Me.RichTextBoxAnswer.Name = "RichTextBoxAnswer"
        Me.RichTextBoxAnswer.ReadOnly = True
        Me.RichTextBoxAnswer.Size = New System.Drawing.Size(328, 362)
        Me.RichTextBoxAnswer.TabIndex = 1
        Me.RichTextBoxAnswer.Text = ""
        '
        'LabelAnswer
        '
        Me.LabelAnswer.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelAnswer.Location = New System.Drawing.Point(0, 0)
        Me.LabelAnswer.Name = "LabelAnswer"
        Me.LabelAnswer.Size = New System.Drawing.Size(328, 18)
        Me.LabelAnswer.TabIndex = 0
        Me.LabelAnswer.Text = "Answer Key"
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOk.Location = New System.Drawing.Point(516, 490)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 10
        Me.ButtonOk.Text = "&OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(597, 490)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 11
        Me.ButtonCancel.Text = "&Cancel"
        '
        'ClozeEditor
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(684, 525)
        Me.Controls.Add(Me.LabelIncrements)
        Me.Controls.Add(Me.ComboBoxIncrements)
        Me.Controls.Add(Me.LabelMinWordLength)
        Me.Controls.Add(Me.ComboBoxMinWordLength)
        Me.Controls.Add(Me.LabelRemove)
        Me.Controls.Add(Me.TextBoxRemove)
        Me.Controls.Add(Me.CheckBoxNumbering)
        Me.Controls.Add(Me.ButtonApply)
        Me.Controls.Add(Me.ButtonRestore)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "ClozeEditor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cloze Editor"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelIncrements As System.Windows.Forms.Label
    Friend WithEvents ComboBoxIncrements As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMinWordLength As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMinWordLength As System.Windows.Forms.ComboBox
    Friend WithEvents LabelRemove As System.Windows.Forms.Label
    Friend WithEvents TextBoxRemove As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxNumbering As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonApply As System.Windows.Forms.Button
    Friend WithEvents ButtonRestore As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents RichTextBoxEditor As System.Windows.Forms.RichTextBox
    Friend WithEvents LabelWorksheet As System.Windows.Forms.Label
    Friend WithEvents RichTextBoxAnswer As System.Windows.Forms.RichTextBox
    Friend WithEvents LabelAnswer As System.Windows.Forms.Label
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
